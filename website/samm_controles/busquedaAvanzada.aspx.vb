' Lets a form pick one record from the table named by a_str_tabla, either from a plain dropdown
' or, when the filtered row count exceeds the configured maximum, from a search popup with a
' filter grid, a result grid and an optional tree. s_enlazar counts the rows and picks the mode,
' recording it in a_bol_muchosRegistros; almost every other method branches on that flag. Every
' way of choosing a record (dropdown change, grid row, single search hit, tree node, new-record
' postback, deselect) ends in s_aceptar, which stores ValorSeleccionado, hides the popup in search
' mode and raises Onseleccionar. Settings are kept in ViewState so they survive postbacks. Several
' property setters rewrite the dropdown's client onchange script, so the order in which a page
' assigns them decides which handlers stay attached.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports System.Reflection
Imports website.samm_web.web

Namespace samm_controles
Partial Class controles_busquedaAvanzada
    Inherits busquedaAvanzada

    ''' <summary>
    ''' Created in Page_Init over the res_metadata resource set loaded from the App_GlobalResources
    ''' assembly, so it is available from Load onward.
    ''' </summary>
    Dim m_rsm_recursos As System.Resources.ResourceManager
    ''' <summary>
    ''' Client script that focuses the first filter row of the search grid. It is built in
    ''' grd_buscar_RowDataBound and emitted after a search or a dropdown change when not empty. As a
    ''' plain field it starts empty on every request.
    ''' </summary>
    Private m_str_focoPopup As String = ""

    ''' <summary>
    ''' Result of f_str_verificarFiltroContratoVisita for the current filters. When True,
    ''' f_dtt_esRecursivo keeps the rows in query order instead of rebuilding them as an indented
    ''' tree.
    ''' </summary>
    Private m_bol_esEsquipoVisitaContrato As Boolean = False
    ''' <summary>
    ''' 1-based index of the filter grid row that currently holds the typed search text.
    ''' imb_busqueda_Click raises it after each search with no result, and s_mostrarControles moves
    ''' the text down one row at each step. It is reset to 1 on every request because it is not
    ''' stored in ViewState.
    ''' </summary>
    Private m_int_posicionBusquedaGrilla As Integer = 1
    ''' <summary>
    ''' Drives the lazy family tree. 1 means the next populated node loads subfamilies, 2 means it
    ''' loads the catalogue models for m_str_modelo, and 0 means no further level. It is only valid
    ''' within one request.
    ''' </summary>
    Private m_bol_arbolFamilia As Integer = 0
    ''' <summary>
    ''' Family code of the most recently created family node. s_crearNodosModelos filters catalogue
    ''' equipment by this code.
    ''' </summary>
    Private m_str_modelo As String = ""
    ''' <summary>
    ''' True when the tree is built from the control's own table (s_crearArbol with a root value),
    ''' False for the family/model tree. s_enlazarNodo uses it to choose the populate routine.
    ''' </summary>
    Private m_bol_tipoArbol As Boolean = False


    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        ' Must run before any property that reads resources through this manager. Init precedes
        ' Load, so it is ready for the rest of the life cycle.
        m_rsm_recursos = New System.Resources.ResourceManager("Resources.res_metadata", [Assembly].Load("App_GlobalResources"))
    End Sub

#Region "Propiedades carga inicial"
    ''' <summary>
    ''' propiedades para el control de busqueda avanzada
    ''' </summary>
    Public Property a_bol_ocultarBtnBusqAvan() As Boolean
        Get
            ' An unset ViewState entry is Nothing, which converts to False, so the close button is
            ' shown by default.
            Return ViewState("a_bol_ocultarBtnBusqAvan")
        End Get
        Set(value As Boolean)
            ViewState("a_bol_ocultarBtnBusqAvan") = value
            ' Hiding the close button leaves the popup with no close button, and the Esc shortcut
            ' is then not registered either (see s_inicializarcontroles).
            btiCerrar.Visible = Not value
        End Set

    End Property


    ''' <summary>
    ''' Only the setter touches state: it shows or hides the tree search button. Nothing is written
    ''' to ViewState, so the value lasts only as long as the button's own visibility state.
    ''' </summary>
    Public Property a_bol_recursivArbol() As Boolean
        Get
            Return Not imb_busquedaArbol.Visible
        End Get
        Set(ByVal value As Boolean)
            imb_busquedaArbol.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Besides storing the flag, the setter rewrites the value of the placeholder item so that a
    ''' required dropdown posts "" and an optional one posts "0". These are the same values
    ''' f_str_valorSeleccione hands out.
    ''' </summary>
    Public Overrides Property a_bln_obligatorio() As Boolean
        Get
            Return ViewState("a_bln_obligatorio")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_obligatorio") = value

            ' Only the dropdown mode has a placeholder item. In search mode the required rule is
            ' applied later, through rfv_buscado in s_enlazar.
            If Not a_bol_muchosRegistros Then
                Dim p_lst_indexVazio As ListItem = drpListado.Items.FindByValue("")
                If p_lst_indexVazio Is Nothing Then
                    p_lst_indexVazio = drpListado.Items.FindByValue("0")
                    ' Turning a list bound as optional into a required one: the "0" placeholder
                    ' becomes "", which the required validator treats as no selection.
                    If Not p_lst_indexVazio Is Nothing And value Then
                        p_lst_indexVazio.Value = ""
                    End If
                ElseIf value = False Then
                    ' The reverse case: an existing "" placeholder becomes "0" when the field is
                    ' made optional.
                    p_lst_indexVazio.Value = "0"
                End If
            End If


        End Set
    End Property

    ''' <summary>
    ''' True means search mode (text boxes, popup grid); False means dropdown mode. It is set by
    ''' s_enlazar and s_enlazarDropDownPrincipal and read by nearly every display method.
    ''' </summary>
    Private Property a_bol_muchosRegistros() As Boolean
        Get
            Return ViewState("a_bol_muchosRegistros")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_muchosRegistros") = value

        End Set
    End Property

    ''' <summary>
    ''' The getter works out the value from the current mode and posted fields (see
    ''' f_int_retornarValorSeleccionado). The setter stores the raw value, which is read back only
    ''' in search mode, then refreshes the texts, the dropdown, the edit buttons and the tree
    ''' controls.
    ''' </summary>
    Public Overrides Property ValorSeleccionado() As Integer
        Get
            Return f_int_retornarValorSeleccionado()
        End Get
        Set(ByVal value As Integer)
            ViewState("ValorSeleccionado") = value
            s_establecerValorSeleccionado(value)
            s_controlesRecursivo()
        End Set
    End Property
    ''' <summary>
    ''' Search mode returns the text box that shows the chosen record. Dropdown mode returns the
    ''' text of the selected list item.
    ''' </summary>
    Public ReadOnly Property TextoSeleccionado() As String
        Get
            If a_bol_muchosRegistros Then
                Return txt_buscado.Text
            Else
                Return drpListado.SelectedItem.Text
            End If
        End Get

    End Property


    ''' <summary>
    ''' A non-empty text turns the control into a read-only label and hides every input through
    ''' s_mostrarBusqueda(False). An empty text hides the label and shows the inputs for the current
    ''' mode again.
    ''' </summary>
    Public Property a_str_texto() As String
        Get
            Return ViewState("a_str_texto")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_texto") = value

            If value = "" Then
                lbl.Visible = False
                s_mostrarBusqueda(True)
            Else
                s_enlazarLabel()
            End If
        End Set
    End Property


    ''' <summary>
    ''' When not empty, s_enlazarDropDownPrincipal appends a s_asignardrpseleccionado call to the
    ''' dropdown's onchange. The call passes this value together with the client ID of
    ''' hdi_drpselect.
    ''' </summary>
    Public Property a_str_hidenSeleccionado() As String
        Get
            Return ViewState("a_str_hidenSeleccionado")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_hidenSeleccionado") = value
        End Set
    End Property

    Public Property a_str_parametros() As String
        Get
            Return ViewState("a_str_parametros")
        End Get
        Set(ByVal value As String)
            ' The stored parameters are added to the popup URL before "&nx=" plus this control's
            ' client ID, so the popup knows which control to send the new record back to.
            ' s_inicializarcontroles rebuilds the same two scripts on every Load with an extra "&"
            ' before the stored value. Which form renders therefore depends on whether this setter
            ' runs before or after Load.
            imb_nuevo.OnClientClick = "establecerHdd('" & hdd_id.ClientID & "');popup_ventanaNuevo('" & a_str_tabla.Replace(".", "_") & "','','','','" & value & "&nx=" & Me.ClientID.Replace("/", "_") & "');return false;"
            imb_nuevoDRP.OnClientClick = "establecerHdd('" & hdd_id.ClientID & "');popup_ventanaNuevo('" & a_str_tabla.Replace(".", "_") & "','','','','" & value & "&nx=" & Me.ClientID.Replace("/", "_") & "');return false;"
            ViewState("a_str_parametros") = value
        End Set
    End Property

    ''' <summary>
    ''' No separate storage: the flag is the dropdown's AutoPostBack, which persists through the
    ''' dropdown's own view state.
    ''' </summary>
    Public Overrides Property a_bol_postBack() As Boolean
        Get

            Return drpListado.AutoPostBack
        End Get
        Set(ByVal value As Boolean)
            drpListado.AutoPostBack = value
        End Set
    End Property

    ''' <summary>
    ''' The handlers go on whichever input is active when the setter runs: the text box in search
    ''' mode, the dropdown otherwise. Set it after the mode has been decided by s_enlazar.
    ''' </summary>
    Public Property textoBocadillo() As String
        Get

            Return ViewState("textoBocadillo")
        End Get
        Set(ByVal value As String)
            If value <> "" Then
                s_establecerToolTipAyuda(value)
            Else
                s_quitarToolTipAyuda()
            End If
            ViewState("textoBocadillo") = value
        End Set
    End Property


    ''' <summary>
    ''' s_habilitarControles takes the opposite value, so True here disables the inputs, buttons and
    ''' validators.
    ''' </summary>
    Public Property a_bol_deshabilitar() As Boolean
        Get
            Return ViewState("a_bol_deshabilitar")
        End Get
        Set(ByVal value As Boolean)
            s_habilitarControles(Not value)
            ViewState("a_bol_deshabilitar") = value
        End Set
    End Property


    ''' <summary>
    ''' Read by s_mostrarBusqueda to decide whether the "new" button next to the dropdown is shown
    ''' in dropdown mode.
    ''' </summary>
    Public Property a_bln_mostrarNuevoConDrop() As Boolean
        Get
            Return ViewState("a_bln_mostrarNuevoConDrop")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_mostrarNuevoConDrop") = value

        End Set

    End Property

    ''' <summary>
    ''' Edit buttons are controlled by this flag combined with the current role's permissions.
    ''' </summary>
    Public Property a_bln_habilitaEdicion() As Boolean
        Get
            Return ViewState("a_bln_habilitaEdicion")
        End Get
        Set(ByVal value As Boolean)
            Dim p_seg_seguridad As New Seguridad(f_str_rolActual(), f_dtt_permisos())
            ' The stored value is the request AND the "editar" permission on a_str_tabla for the
            ' current role. Setting True without that permission therefore stores False, and every
            ' later read returns False.
            ViewState("a_bln_habilitaEdicion") = value And p_seg_seguridad.f_bln_tienePermiso(a_str_tabla, "editar")
            s_scriptParaEdicion(ViewState("a_bln_habilitaEdicion"))
        End Set
    End Property

    ''' <summary>
    ''' Set only by s_controlesRecursivo. True when the table is hierarchical and recursion is not
    ''' suppressed, which makes s_establecerValorSeleccionado show the tree path and check for child
    ''' records.
    ''' </summary>
    Private Property a_bol_recursivo() As Boolean
        Get
            Return ViewState("a_bol_recursivo")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_recursivo") = value
        End Set
    End Property

    ''' <summary>
    ''' When True, the tree opens from root value 0 with no root text whatever is selected, and the
    ''' tree button may be shown and used with nothing selected.
    ''' </summary>
    Public Property a_bol_recursivoTodoelArbol() As Boolean
        Get
            Return ViewState("a_bol_recursivoTodoelArbol")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_recursivoTodoelArbol") = value
        End Set
    End Property


    ''' <summary>
    ''' Deja con el onchange de la primera diferente de vacio a aplicar despues de la asignacion de los valores
    ''' </summary>
    Public Property a_str_onClientDropChange() As String
        Get
            ' IIf evaluates both branches, but reading a missing attribute just yields Nothing, so
            ' a missing onchange comes back as "".
            Return IIf(drpListado.Attributes("onchange") Is Nothing, "", drpListado.Attributes("onchange"))
        End Get
        Set(ByVal value As String)
            drpListado.Attributes("onchange") = value
        End Set
    End Property


    ''' <summary>
    ''' When True, hierarchical tables are treated as flat: no indentation, no tree button and no
    ''' path label.
    ''' </summary>
    Public Property a_bol_omitirRecursividad() As Boolean
        Get
            Return ViewState("a_bol_omitirRecursividad")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_omitirRecursividad") = value
        End Set
    End Property

    ''' <summary>
    ''' Used in s_enlazarDropDownPrincipal: when the bound selection turns out to be the "noExiste"
    ''' marker, True makes the control drop that selection and insert an empty-valued placeholder
    ''' instead.
    ''' </summary>
    Public Property a_NObol_guardarNoExiste() As Boolean
        Get
            Return ViewState("a_NObol_guardarNoExiste")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_NObol_guardarNoExiste") = value
        End Set
    End Property

    Public Property a_str_clientIDTxtPrefijo() As String
        Get
            Return ViewState("a_str_clientIDTxtPrefijo")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clientIDTxtPrefijo") = value
            ' s_enlazarPrefijos only wires the prefix script when drpListado already has a
            ' DataSource. Assign this after the dropdown has been bound in the same request;
            ' otherwise the onChange attribute is removed.
            s_enlazarPrefijos()
        End Set
    End Property

    Public Property a_str_clientIDTxtFechaActual() As String
        Get
            Return ViewState("a_str_clientIDTxtFechaActual")
        End Get
        Set(ByVal value As String)
            ' Only stored. s_enlazarFechasAuxiliares reads it when a_str_clientIDTxtHoraLimite or
            ' a_int_idEquipoPrioridad is set.
            ViewState("a_str_clientIDTxtFechaActual") = value
        End Set
    End Property

    Public Property a_str_clientIDTxtHoraActual() As String
        Get
            Return ViewState("a_str_clientIDTxtHoraActual")
        End Get
        Set(ByVal value As String)
            ' A non-empty value makes s_enlazarFechasAuxiliares use response times instead of
            ' computed limit dates. It must be assigned before a_str_clientIDTxtHoraLimite.
            ViewState("a_str_clientIDTxtHoraActual") = value
        End Set
    End Property

    Public Property a_str_clientIDTxtFechaLimite() As String
        Get
            Return ViewState("a_str_clientIDTxtFechaLimite")
        End Get
        Set(ByVal value As String)
            ' Only stored. Assign it before a_str_clientIDTxtHoraLimite, whose setter builds the
            ' client call that includes it.
            ViewState("a_str_clientIDTxtFechaLimite") = value
        End Set
    End Property

    Public Property a_str_clientIDTxtHoraLimite() As String
        Get
            Return ViewState("a_str_clientIDTxtHoraLimite")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clientIDTxtHoraLimite") = value
            ' Setting this ID is what triggers the date wiring, so the other date and time IDs
            ' need to be in place first. An empty value removes the whole onChange attribute.
            s_enlazarFechasAuxiliares()
        End Set
    End Property

    Public Property a_int_idEquipoPrioridad() As Integer
        Get
            Return ViewState("a_int_idEquipoPrioridad")
        End Get
        Set(ByVal value As Integer)
            ' Also rebuilds the date wiring, because the equipment ID is part of both the
            ' limit-date calculation and the client call.
            ViewState("a_int_idEquipoPrioridad") = value
            s_enlazarFechasAuxiliares()
        End Set
    End Property


    Public ReadOnly Property a_str_clientID() As String
        Get
            ' Returns the client ID of whichever input is visible, so client code can reach the
            ' active input in either mode.
            If drpListado.Visible Then
                Return drpListado.ClientID
            Else
                Return txt_busqueda.ClientID
            End If
        End Get
    End Property
    Public ReadOnly Property a_str_ClienteIDValidador() As String
        Get
            ' Returns the validator of the visible input, matching a_str_clientID.
            If drpListado.Visible Then
                Return rfvListado.ClientID
            Else
                Return rfv_buscado.ClientID
            End If
        End Get
    End Property

    Public Property a_str_camposDrop() As String
        Get
            ' Comma-separated extra columns. When not empty, f_str_modificaTextoDrop replaces each
            ' dropdown text with those columns' values joined by commas.
            Return ViewState("a_str_camposDrop")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_camposDrop") = value
        End Set
    End Property

    Public Property a_str_cargarDatosSolicitante() As String
        Get
            Return ViewState("a_str_cargarDatosSolicitante")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_cargarDatosSolicitante") = value
            ' Rewires the onChange at once, so like the prefix setting it needs drpListado to have
            ' a DataSource from the same request.
            s_enlazarCargarDatosSolicitante()
        End Set
    End Property
#End Region


    ''' <summary>
    ''' maneja el evento de carque de la pagina
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'estoy este inicializar controles aqui porque el evento nuevoconpop del formulario 
        '(el que se llama cuando el nuevo es popup) se dispara antes de las init y el on init
        s_inicializarcontroles()

        ' Binding and registering the script include happen only on the first request; postbacks
        ' rely on view state. The version query string makes browsers fetch the script again after
        ' an update.
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "busquedaAvanzada", "../../js/Interfaz/busquedaAvanzada.js?" + samm_logica.Aplicacion.f_str_version())

            ' A hidden control skips the data query. s_enlazar can be called later if it is shown.
            If Me.Visible Then s_enlazar()
        End If
        ' While the popup is open, its position is restored on every request so it does not jump
        ' back to the default place after a postback.
        If tbl_popup.Visible Then
            s_establecerValoresTabla()

        End If
      
    End Sub

    Protected Sub drpListado_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles drpListado.SelectedIndexChanged
        ' SelectedIndexChanged also fires when another control posts back with a changed value.
        ' Checking __EVENTTARGET limits the selection logic to postbacks caused by this dropdown.
        If Request.Form("__EVENTTARGET") = drpListado.UniqueID Then
            ' The "" placeholder of a required list becomes -1. Any other value is converted to an
            ' integer for s_aceptar.
            s_aceptar(IIf(drpListado.SelectedValue = "", -1, drpListado.SelectedValue))
            ' After a postback inside the open popup, focus goes to the first filter field if one
            ' was prepared, otherwise to the dropdown.
            If m_str_focoPopup <> "" Then
                ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "FocusScript" & Me.ClientID, m_str_focoPopup, True)
            ElseIf tbl_popup.Visible Then
                drpListado.Focus()
            End If
        End If
    End Sub

    Protected Sub imb_busqueda_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_busqueda.Click
        ' Opens the popup in grid view. The loop below then searches with the typed text, trying
        ' it in each filter row in turn until some row yields results.
        s_mostrarpopup()
        tbl_grilla.Visible = True
        tbl_arbol.Visible = False

        Dim bool As Boolean = True
        ' f_bln_buscar returns True only when nothing matched. Each pass raises
        ' m_int_posicionBusquedaGrilla, and the next s_mostrarBusqueda call moves the text one
        ' filter row down. Example with 3 filter rows and the text "abc": it is tried in row 1,
        ' then row 2, then row 3. After the third miss the position is 4, which ends the loop.
        While bool = True
            s_mostrarBusqueda(True)
            bool = f_bln_buscar()
            m_int_posicionBusquedaGrilla += 1

            ' All filter rows have been tried without a match: the text goes back to the first
            ' row, the last row is emptied, and the result grid is cleared.
            If m_int_posicionBusquedaGrilla > grd_buscar.Rows.Count And bool = True Then
                bool = False
                CType(grd_buscar.Rows(0).FindControl("txt_buscar"), TextBox).Text = CType(grd_buscar.Rows(grd_buscar.Rows.Count - 1).FindControl("txt_buscar"), TextBox).Text
                CType(grd_buscar.Rows(grd_buscar.Rows.Count - 1).FindControl("txt_buscar"), TextBox).Text = ""
                'IMPORTANTE: si no existen resultados con los filtros ingresados limpia las grillas cuando no hay resultados
                grilla.s_enlazar(New DataTable, False)
            End If
        End While

        ' A single hit has already closed the popup through s_aceptar. This block only runs while
        ' the popup still shows a list or an empty result.
        If tbl_popup.Visible Then

            ' Inside a "new record" form, the window is maximized so the popup has room.
            If Request.Url.PathAndQuery.Contains("/formNuevo.aspx") Then
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "maximiza", "s_maximizar();", True)
            End If
            ' Rebinds the filter dropdowns of the filter grid against the current result table.
            s_enlazarDropBuscar(grilla.f_dtt_tabla(), grd_buscar)
        End If
        
    End Sub

    Protected Sub imb_buscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_buscar.Click
        ' Unlike the magnifier button, this runs a single search with the filters as typed,
        ' without moving the text between rows.
        If f_bln_buscar() = True Then
            'IMPORTANTE: si no existen resultados con los filtros ingresados limpia las grillas cuando no hay resultados
            grilla.s_enlazar(New DataTable, False)
        End If
        ' setTimeout with 0 delays the focus until the page has finished rendering the update. The
        ' try/catch covers the button being absent.
        Dim p_str_script As String = "window.setTimeout('focoImb_buscar()', 0);function focoImb_buscar(){" & _
        "try {" & _
        "document.getElementById('" & imb_buscar.ClientID & "').focus();" & _
        "} catch (ex) {" & _
        "}" & _
        "}"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "FocusScript" & Me.ClientID, p_str_script, True)
    End Sub

    Protected Sub grilla_Seleccionar(sender As Object, e As System.EventArgs) Handles grilla.Seleccionar

        ' Uses the value the result grid recorded for the clicked row.
        s_aceptar(grilla.a_int_valorSeleccionado)
    End Sub

    Protected Sub imb_busquedaArbol_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_busquedaArbol.Click
        ' The tree needs a starting node: either the whole tree from root 0, or a current
        ' selection to open from.
        If a_bol_recursivoTodoelArbol = True Or ValorSeleccionado > 0 Then
            tbl_grilla.Visible = False
            tbl_arbol.Visible = True
            s_mostrarpopup()
            s_enlazarArbol()
        End If
    End Sub


    ''' <summary>
    ''' Runs on every Load so the client scripts always carry this request's client IDs and
    ''' parameters.
    ''' </summary>
    Public Sub s_inicializarcontroles()


        ' Both "new" buttons open the same popup. A stored parameter string is placed before the
        ' "&nx=" marker that identifies this control.
        If a_str_parametros <> "" Then
            imb_nuevo.OnClientClick = "establecerHdd('" & hdd_id.ClientID & "');popup_ventanaNuevo('" & a_str_tabla.Replace(".", "_") & "','','','','&" & a_str_parametros & "&nx=" & Me.ClientID & "');return false;"
            imb_nuevoDRP.OnClientClick = "establecerHdd('" & hdd_id.ClientID & "');popup_ventanaNuevo('" & a_str_tabla.Replace(".", "_") & "','','','','&" & a_str_parametros & "&nx=" & Me.ClientID & "');return false;"
        Else
            imb_nuevo.OnClientClick = "establecerHdd('" & hdd_id.ClientID & "');popup_ventanaNuevo('" & a_str_tabla.Replace(".", "_") & "','','','','&nx=" & Me.ClientID & "');return false;"
            imb_nuevoDRP.OnClientClick = "establecerHdd('" & hdd_id.ClientID & "');popup_ventanaNuevo('" & a_str_tabla.Replace(".", "_") & "','','','','&nx=" & Me.ClientID & "');return false;"
        End If


        ' The popup's title bar is its drag handle.
        tr_barratitulo.Attributes("onmousedown") = "javascript:dragStart(event, '" & tbl_popup.ClientID & "')"

        ' Saves the page scroll offsets as "x|y" in a hidden field just before the search
        ' postback.
        imb_busqueda.OnClientClick = "javascript: MM_findObj('" & hddPosicionScroll.ClientID & "').value=getXTotal()+'|'+getYTotal();"
        ' The edit button does nothing until s_establecerValorSeleccionado or s_scriptParaEdicion
        ' sets a real handler.
        imb_edita.OnClientClick = "return false;"


        ' Close scripts are added only while the close button has no client click yet.
        ' a_bol_ocultarBtnBusqAvan hides that button, but does not prevent this.
        If btiCerrar.OnClientClick = "" Then
            ' pCerrado plus the client ID, with dots and slashes replaced so it forms a valid
            ' script identifier, is a page-global flag. cerrarPop receives the current value and
            ' returns the new one.
            btiCerrar.OnClientClick = "javascript:pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & "=cerrarPop('" & divModal_bus.ClientID & "','" & tbl_popup.ClientID & "','" & hdd_estadoPop.ClientID & "',pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & ");return false;"

            ' Binds the Esc key to the same close call as the close button.
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "cp" & Me.ClientID.Replace(".", "_").Replace("/", "_"), "shortcut.add('esc',function() {pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & "=cerrarPop('" & divModal_bus.ClientID & "','" & tbl_popup.ClientID & "','" & hdd_estadoPop.ClientID & "',pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & ");});", True)
            ' Declares the flag as closed at page start. s_mostrarpopup sets it to false when the
            ' popup opens.
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "cb1" & Me.ClientID.Replace("/", "_").Replace(".", "_"), "var pCerrado" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "=true;", True)
        End If


        ' Lets the keyboard activate the search button through a client handler.
        imb_busqueda.Attributes.Add("onkeypress", "javascript:eventoClick()")

    End Sub

    ''' <summary>
    ''' Value of the "select" placeholder. Required mode uses "", which a required-field validator
    ''' with its default empty initial value rejects. Optional mode uses "0", which
    ''' f_int_retornarValorSeleccionado maps to -1 in controls with the "_bus" class.
    ''' </summary>
    Private Function f_str_valorSeleccione() As String
        If a_bln_obligatorio Then
            Return ""
        Else
            Return "0"
        End If
    End Function

    Public Overrides Sub s_enlazar()

        ' Filters are evaluated once here. The contract-visit check decides later whether rows are
        ' re-ordered as a tree.
        Dim p_str_filtros As String = f_str_evaluaFiltros("")
        m_bol_esEsquipoVisitaContrato = f_str_verificarFiltroContratoVisita(p_str_filtros)
        ' The mode is chosen by row count. If a filter matches more rows than the configured
        ' maximum, the control becomes a search box with a popup grid instead of loading every row
        ' into a dropdown.
        If samm_web.web.f_int_numRegistros(a_str_tabla, p_str_filtros) > f_int_maximosRegistrosEnBusquedaAvanzada() Then
            a_bol_muchosRegistros = True
            grilla.a_bln_mostrarSeleccionador = True
            s_mostrarBusqueda(True)
            s_controlesRecursivo()

            rfv_buscado.Enabled = a_bln_obligatorio
            rfvListado.Visible = False
        Else
            s_enlazarDropDownPrincipal()
        End If
        ' Both validators start switched off, cleared and without a group. The block below enables
        ' only the validator of the visible input.
        rfv_buscado.Enabled = False
        rfvListado.Enabled = False
        rfv_buscado.Visible = False
        rfvListado.Visible = False
        rfv_buscado.ValidationGroup = ""
        rfvListado.ValidationGroup = ""

        ' A disabled control is never validated, even when required.
        If a_bln_obligatorio And Not a_bol_deshabilitar Then

            If txt_buscado.Visible Then
                rfv_buscado.Enabled = True
                rfv_buscado.Visible = True
                rfv_buscado.ValidationGroup = a_str_grupoValidacion

            End If
            If drpListado.Visible Then
                rfvListado.Enabled = True
                rfvListado.Visible = True
                rfvListado.ValidationGroup = a_str_grupoValidacion

            End If
        End If

        'Coquito precio para saber si mostrar o no la lista de precios
        Dim p_str_campos As String = f_str_camposMostrar()
        ' Catalogue tables: a profile without the "verValores" right on "doc_documento.ot" loses
        ' the sale price column in the result grid.
        If a_str_tabla.StartsWith("cat_catalogo") Then
            Dim p_seg_seguridad As New Seguridad(f_str_rolActual(), f_dtt_permisos())
            Dim p_str_cat_catalogo As String = a_str_tabla

            If Not p_seg_seguridad.f_bol_tienePermisoCatalogo(p_seg_seguridad.a_int_idPerfil, "doc_documento.ot", "verValores") Then
                If a_str_tabla = "cat_catalogo" Then
                    If p_str_campos.Contains("precioVenta") Then
                        ' For the plain table the column is "precioVenta". For a table such as
                        ' "cat_catalogo.x" the dots become underscores and the column removed is
                        ' "cat_catalogo_x_precioVenta".
                        p_str_campos = p_str_campos.Replace(", precioVenta", "")
                        a_str_camposGrilla = p_str_campos
                    End If
                Else
                    p_str_cat_catalogo = p_str_cat_catalogo.Replace(".", "_")
                    If p_str_campos.Contains(p_str_cat_catalogo & "_precioVenta") Then
                        p_str_campos = p_str_campos.Replace(", " & p_str_cat_catalogo & "_precioVenta", "")
                        a_str_camposGrilla = p_str_campos
                    End If
                End If
            End If

        End If

        ' Pressing Enter in the search text box triggers the search button.
        txt_busqueda.Attributes.Add("onkeypress", "s_asignaEventoEnterBUS(event,'" & imb_busqueda.ClientID & "');")
        ' Registers the client function that posts back to lnk_nuevoDrp after a new record is
        ' created in the popup.
        s_scriptPostBack()


    End Sub

    ''' <summary>
    ''' Rewrites the display text of already built dropdown rows and returns the column name it
    ''' wrote to, which the caller then uses as DataTextField. Without a_str_camposDrop the table is
    ''' left as it is.
    ''' </summary>
    Public Function f_str_modificaTextoDrop(ByRef p_dtt_final As System.Data.DataTable, p_str_campo As String) As String
        Dim p_str_filtros As String = f_str_evaluaFiltros("")
        m_bol_esEsquipoVisitaContrato = f_str_verificarFiltroContratoVisita(p_str_filtros)

        If a_str_camposDrop <> "" Then

            ' Queries the table again, with the extra columns, sorted by the search field in the
            ' same way as the main query, so rows line up by position when no reordering happened.
            Dim p_dtv_dato As New DataView(samm_logica.Aplicacion.f_dtt_datosXtabla(Me.a_str_tabla, p_str_filtros, "id," & Me.a_str_camposDrop & f_str_campoRecursivo(True), f_str_empresaActual()), "", "[" & f_str_campoBusqueda() & "]", DataViewRowState.CurrentRows)
            Dim p_dtt_OriginalRows As System.Data.DataTable
            p_dtt_OriginalRows = p_dtv_dato.ToTable

            For a As Integer = 0 To p_dtt_OriginalRows.Rows.Count - 1

                Dim p_str_registro As String = ""

                ' Rows are matched by position and rewritten only when both tables have that index
                ' and the ids agree. Rows shifted by tree reordering or by an appended placeholder
                ' keep their original text.
                If a < p_dtt_final.Rows.Count And a < p_dtt_OriginalRows.Rows.Count Then
                    If p_dtt_OriginalRows.Rows(a)("id") = p_dtt_final.Rows(a)("id") Then
                        For Each p_rcp_columna As Data.DataColumn In p_dtt_OriginalRows.Columns
                            If p_rcp_columna.ColumnName <> "id" Then
                                ' Joins every non-id column in column order. Example: camposDrop
                                ' "codigo,nombre" and a row with codigo "A1" and nombre "Bomba"
                                ' gives "A1,Bomba,".
                                p_str_registro = p_str_registro & (p_dtt_OriginalRows.Rows(a).Item(p_rcp_columna.ColumnName) & ",")
                            End If
                        Next
                        ' Drops the trailing comma left by the loop, turning "A1,Bomba," into
                        ' "A1,Bomba".
                        If p_str_registro.EndsWith(",") Then p_str_registro = p_str_registro.Remove(p_str_registro.Length - 1, 1)
                        p_dtt_final.Rows(a).Item(p_str_campo) = p_str_registro
                    End If
                End If
            Next


        End If
        Return p_str_campo
    End Function


    Private Sub s_enlazarDropDownPrincipal()
        drpListado.Dispose()
        Dim p_str_filtros As String = f_str_evaluaFiltros("")
        m_bol_esEsquipoVisitaContrato = f_str_verificarFiltroContratoVisita(p_str_filtros)
        ' Loads every row that matches the filters, with id, the search field and whatever
        ' f_str_campoRecursivo(True) adds, sorted by the search field.
        Dim p_dtv_dato As New DataView(samm_logica.Aplicacion.f_dtt_datosXtabla(Me.a_str_tabla, p_str_filtros, "id,[" & f_str_campoBusqueda() & "]" & f_str_campoRecursivo(True), f_str_empresaActual()), "", "[" & f_str_campoBusqueda() & "]", DataViewRowState.OriginalRows) 'se llena todo lo que se encuentre porque lo que se va a mostrar son solo filtros
        Dim p_dtt_OriginalRows As System.Data.DataTable = New Data.DataTable


        For Each p_rcp_columna As Data.DataColumn In p_dtv_dato.ToTable.Columns


            ' Non-id integer columns are copied as strings, so text such as the ".." indentation
            ' from s_crearHijos or the placeholder caption can be stored in them.
            If p_rcp_columna.ColumnName <> "id" And p_rcp_columna.DataType.ToString = GetType(Integer).ToString Then
                p_dtt_OriginalRows.Columns.Add(p_rcp_columna.ColumnName, GetType(String))
            Else
                p_dtt_OriginalRows.Columns.Add(p_rcp_columna.ColumnName, p_rcp_columna.DataType)
            End If


        Next


        ' Copies every row value by value into the retyped table. Integers become their string
        ' form in the converted columns.
        For Each p_dtr_dila As DataRow In p_dtv_dato.ToTable.Rows

            p_dtt_OriginalRows.Rows.Add(p_dtt_OriginalRows.NewRow())
            For Each p_rcp_columna As Data.DataColumn In p_dtv_dato.ToTable.Columns
                If p_rcp_columna.ColumnName <> "id" Then
                    p_dtt_OriginalRows.Rows(p_dtt_OriginalRows.Rows.Count - 1).Item(p_rcp_columna.ColumnName) = p_dtr_dila.Item(p_rcp_columna.ColumnName)
                Else
                    p_dtt_OriginalRows.Rows(p_dtt_OriginalRows.Rows.Count - 1).Item(p_rcp_columna.ColumnName) = p_dtr_dila.Item(p_rcp_columna.ColumnName)
                End If
            Next
        Next

        ' Reaching this method always means dropdown mode.
        a_bol_muchosRegistros = False

        s_controlesRecursivo()
        ' Hierarchical tables come back in tree order with indented text. Other tables come back
        ' as they are.
        p_dtt_OriginalRows = f_dtt_esRecursivo(p_dtt_OriginalRows)
        s_mostrarBusqueda(True)
        With drpListado


            'verifica si el valor seleccionado esta en la tabla obtenida, si el valor seleccionado 
            'no existe lo crea para que aparezca en el dropdown
            If .SelectedValue > "0" AndAlso p_dtt_OriginalRows.Select("id=" & .SelectedValue).Length = 0 Then
                Dim p_dtr_noexiste As System.Data.DataRow = p_dtt_OriginalRows.NewRow
                p_dtr_noexiste.Item("id") = .SelectedValue
                If p_dtt_OriginalRows.Columns(f_str_campoBusqueda).DataType.Name = "Int32" Then
                    p_dtr_noexiste.Item(f_str_campoBusqueda) = DBNull.Value
                Else

                    Dim p_bol_Existe As Boolean = False
                    ' f_str_campoxRegistro reports whether the record still exists. If it does, it
                    ' only fell outside the filters and is marked "modificado"; otherwise it is
                    ' marked "eliminado". Both markers come from the res_controles resources.
                    Dim p_str_Text As String = samm_logica.Aplicacion.f_str_campoxRegistro(p_dtr_noexiste.Item("id"), Me.a_str_tabla, f_str_campoBusqueda(), p_bol_Existe)
                    If p_bol_Existe Then
                        p_dtr_noexiste.Item(f_str_campoBusqueda) = f_str_textoDesdeArchivoRecurso("res_controles", "modificado") & " " & p_str_Text
                    Else
                        p_dtr_noexiste.Item(f_str_campoBusqueda) = f_str_textoDesdeArchivoRecurso("res_controles", "eliminado") & " " & p_str_Text
                    End If

                End If

                p_dtt_OriginalRows.Rows.Add(p_dtr_noexiste)
            End If


            ' Must run after the missing-selection row is appended. That row sits past the
            ' requery's length, so it keeps its marked text.
            Dim p_str_columns As String = f_str_modificaTextoDrop(p_dtt_OriginalRows, f_str_campoBusqueda)

            .DataSource = p_dtt_OriginalRows
            .DataTextField = p_str_columns
            .DataValueField = "id"
            .AutoPostBack = a_bol_postBack
            ' Three cases follow: a value already selected, no selection, or no rows at all.
            If p_dtt_OriginalRows.Rows.Count > 0 Then

                If .SelectedValue <> "" Then

                    ' A selected "0" means the optional placeholder. It is added as a data row at
                    ' the top, so it survives DataBind.
                    If CDbl(.SelectedValue) = 0 Then
                        Dim p_dtr_filaVacia As System.Data.DataRow = p_dtt_OriginalRows.NewRow
                        p_dtr_filaVacia.Item("id") = .SelectedValue
                        p_dtr_filaVacia.Item(f_str_campoBusqueda) = Resources.res_controles.seleccione
                        p_dtt_OriginalRows.Rows.InsertAt(p_dtr_filaVacia, 0)
                        .SelectedValue = "0"
                    End If


                    ' DataBind rebuilds the items and can lose the selection, so the value is
                    ' saved first and restored after the placeholders are inserted.
                    Dim p_str_auxSelected As String = .SelectedValue
                    .DataBind()

                    Dim p_int_indiceABorrar As Integer = -1
                    ' When the bound item is the "noExiste" marker and a_NObol_guardarNoExiste is
                    ' on, a placeholder with value "" is inserted and the selection is cleared.
                    ' The marker's index is kept so it can be removed below.
                    If drpListado.SelectedItem.Text = Resources.res_controles.noExiste And a_NObol_guardarNoExiste Then
                        If p_str_auxSelected > "0" Then
                            p_int_indiceABorrar = .SelectedIndex
                            .Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
                            p_str_auxSelected = ""
                        End If
                    ElseIf p_str_auxSelected > "0" Then
                        ' Only positive selections need a placeholder here. For "0" the
                        ' placeholder row already came from the data.
                        .Items.Insert(0, New ListItem(Resources.res_controles.seleccione, f_str_valorSeleccione()))
                    End If

                    ' Adds a "noExiste" item when the saved value is still not in the list, so
                    ' assigning SelectedValue does not hit a missing item.
                    If p_str_auxSelected > "0" And .Items.FindByValue(p_str_auxSelected) Is Nothing Then .Items.Add(New ListItem(Resources.res_controles.noExiste, p_str_auxSelected))
                    drpListado.SelectedValue = p_str_auxSelected

                    ' Removes the "noExiste" entry recorded above, checking the saved index first
                    ' and otherwise the last item.
                    If p_int_indiceABorrar <> -1 Then

                        If drpListado.Items(p_int_indiceABorrar).Text = Resources.res_controles.noExiste Then
                            drpListado.Items.RemoveAt(p_int_indiceABorrar)
                        ElseIf drpListado.Items(drpListado.Items.Count - 1).Text = Resources.res_controles.noExiste Then
                            drpListado.Items.RemoveAt(drpListado.Items.Count - 1)
                        End If

                    End If

                Else
                    ' With nothing selected, the list is rebuilt from scratch and the placeholder,
                    ' carrying the current required/optional value, goes on top.
                    .ClearSelection()
                    .Items.Clear()
                    .SelectedValue = Nothing
                    .DataBind()
                    .Items.Insert(0, New ListItem(Resources.res_controles.seleccione, f_str_valorSeleccione()))
                    If p_dtt_OriginalRows.Rows.Count = 1 Then
                    End If
                End If

            Else
                ' No matching rows: the list is left empty, without even a placeholder.
                drpListado.Items.Clear()
            End If

            If a_str_hidenSeleccionado <> "" Then
                ' Appended to an existing onchange, or set alone, so the client copy of the
                ' selection into the hidden field runs on every change.
                If drpListado.Attributes("onchange") IsNot Nothing AndAlso drpListado.Attributes("onchange") <> "" Then
                    drpListado.Attributes("onchange") += " ; s_asignardrpseleccionado('" & drpListado.ClientID & "','" & hdi_drpselect.ClientID & "','" & a_str_hidenSeleccionado & "');"
                Else
                    drpListado.Attributes("onchange") = "javascript:s_asignardrpseleccionado('" & drpListado.ClientID & "','" & hdi_drpselect.ClientID & "','" & a_str_hidenSeleccionado & "');"
                End If
            End If

        End With
        ' The required validator of the list follows the required flag. s_enlazar then adjusts it
        ' again for disabled controls.
        rfvListado.Enabled = a_bln_obligatorio
        rfv_buscado.Visible = False
    End Sub

    ''' <summary>
    ''' maneja los prefijos de los controles
    ''' </summary>
    Private Sub s_enlazarPrefijos()

        ' An empty prefix target removes the dropdown's whole onChange, including handlers added
        ' by other setters.
        If a_str_clientIDTxtPrefijo = "" Then
            drpListado.Attributes.Remove("onChange")
        ElseIf drpListado.DataSource IsNot Nothing Then
            ' drp_aux is a companion list bound to the same rows, with the prefix as text and the
            ' id as value, so client code can look up the prefix of the chosen id.
            drp_aux.Visible = True
            drp_aux.DataSource = drpListado.DataSource
            drp_aux.DataTextField = "prefijo"
            drp_aux.DataValueField = "id"
            drp_aux.DataBind()
            ' Replaces any earlier onChange instead of appending to it. The returned false stops
            ' the browser's default change handling after the prefix is written.
            drpListado.Attributes("onChange") = "javascript:establecerPrefijo('" & drpListado.ClientID & "','" & drp_aux.ClientID & "','" & a_str_clientIDTxtPrefijo & "');return false;"
        Else
            drpListado.Attributes.Remove("onChange")
        End If

    End Sub
    ''' <summary>
    ''' cargar datos del solicitante
    ''' </summary>
    Private Sub s_enlazarCargarDatosSolicitante()

        ' An empty setting removes the whole onChange attribute, like the prefix setting does.
        If a_str_cargarDatosSolicitante = "" Then
            drpListado.Attributes.Remove("onChange")
        ElseIf drpListado.DataSource IsNot Nothing Then
            ' An existing handler is kept but moved after the new call. The 11 characters of
            ' "javascript:" are stripped and written back in front, so "javascript:foo();" becomes
            ' "javascript:cargarDatosSolicitante(...);foo();".
            If drpListado.Attributes("onChange") IsNot Nothing AndAlso drpListado.Attributes("onChange").StartsWith("javascript:") Then
                drpListado.Attributes("onChange") = drpListado.Attributes("onChange").Substring(11, drpListado.Attributes("onChange").Length - 11)
                drpListado.Attributes("onChange") = "javascript:cargarDatosSolicitante('0','" & drpListado.ClientID & "','" & f_int_usuarioActual() & "','" & f_str_empresaActual() & "');" & drpListado.Attributes("onChange")
            Else
                ' With no earlier handler, the call ends with return false.
                drpListado.Attributes("onChange") = "javascript:cargarDatosSolicitante('0','" & drpListado.ClientID & "','" & f_int_usuarioActual() & "','" & f_str_empresaActual() & "');" & "return false;"

            End If
        Else
            drpListado.Attributes.Remove("onChange")
        End If

    End Sub
    ''' <summary>
    ''' maneja las fechas auxiliares
    ''' </summary>
    Private Sub s_enlazarFechasAuxiliares()

        '########################################################################################################################################################
        '########################################################################################################################################################
        'La busqueda avanzada enlazo varias dropDownList fecha y hora. La hora la lleno con el tiempoResp de la prioridad. Este tiempo recibe el prefijo
        'que se activa en javascript en la funcion establecerPrefijo
        '########################################################################################################################################################
        '########################################################################################################################################################

        capadatos.samm_datos.gen_config.f_dttgen_configes("config in('" & enu_config.valorFechaActual.ToString & "','" & enu_config.fechaLimite.ToString & "')", "", "", f_str_empresaActual())

        ' HoraLimite is the last date field a page assigns. Without it, the whole onChange is
        ' removed.
        If a_str_clientIDTxtHoraLimite = "" Then
            drpListado.Attributes.Remove("onChange")
        ElseIf drpListado.DataSource IsNot Nothing Then
            ' With a current-time target, each priority's response time is offered through
            ' drp_auxHora and the client computes the limit from current date and time.
            If a_str_clientIDTxtHoraActual <> "" Then
                drp_auxHora.Visible = True
                ' The companion list holds id and tiempoRespuesta for the same ids as the
                ' dropdown.
                drp_auxHora.DataSource = f_dtt_tiempoRespuestaPrioridad(drpListado.DataSource)
                drp_auxHora.DataTextField = "tiempoRespuesta"
                drp_auxHora.DataValueField = "id"
                drp_auxHora.DataBind()
                ' The call is appended right after the existing handler text, with no separator of
                ' its own, so that handler has to end with a semicolon.
                If Not (drpListado.Attributes("onchange") Is Nothing OrElse drpListado.Attributes("onchange") = "") Then

                    drpListado.Attributes("onChange") = drpListado.Attributes("onChange") & "establecerFechaLimiteFechaActual('" & drpListado.ClientID & "','" & drp_auxHora.ClientID & "','" & a_str_clientIDTxtFechaActual & "','" & a_str_clientIDTxtHoraActual & "','" & a_str_clientIDTxtFechaLimite & "','" & a_str_clientIDTxtHoraLimite & "'," & a_int_idEquipoPrioridad & ");return false;"
                Else
                    drpListado.Attributes("onChange") = "javascript:establecerFechaLimiteFechaActual('" & drpListado.ClientID & "','" & drp_auxHora.ClientID & "','" & a_str_clientIDTxtFechaActual & "','" & a_str_clientIDTxtHoraActual & "','" & a_str_clientIDTxtFechaLimite & "','" & a_str_clientIDTxtHoraLimite & "'," & a_int_idEquipoPrioridad & ");return false;"
                End If

            Else
                ' Without a current-time target, limit dates and times are computed on the server
                ' and bound to two companion lists keyed by priority id.
                drp_auxFecha.Visible = True
                drp_auxFecha.DataSource = f_dtt_fechasPrioridad(drpListado.DataSource)
                drp_auxFecha.DataTextField = "fechaLimite"
                drp_auxFecha.DataValueField = "id"
                drp_auxFecha.DataBind()

                drp_auxHora.Visible = True
                drp_auxHora.DataSource = drp_auxFecha.DataSource
                drp_auxHora.DataTextField = "horaLimite"
                drp_auxHora.DataValueField = "id"
                drp_auxHora.DataBind()
                If drpListado.Attributes("onchange") IsNot Nothing AndAlso drpListado.Attributes("onchange") <> "" Then
                    drpListado.Attributes("onChange") = drpListado.Attributes("onChange") & "establecerFechaLimite('" & drpListado.ClientID & "','" & drp_auxFecha.ClientID & "','" & drp_auxHora.ClientID & "','" & a_str_clientIDTxtFechaLimite & "','" & a_str_clientIDTxtHoraLimite & "'," & a_int_idEquipoPrioridad & ");return false;"
                Else
                    drpListado.Attributes("onChange") = "javascript:establecerFechaLimite('" & drpListado.ClientID & "','" & drp_auxFecha.ClientID & "','" & drp_auxHora.ClientID & "','" & a_str_clientIDTxtFechaLimite & "','" & a_str_clientIDTxtHoraLimite & "'," & a_int_idEquipoPrioridad & ");return false;"
                End If
            End If


        Else
            drpListado.Attributes.Remove("onChange")
        End If

    End Sub

    ''' <summary>
    ''' Adds and fills the columns on the table it is given, which is the dropdown's own DataSource,
    ''' so they also become visible to anything else bound to that table.
    ''' </summary>
    Private Function f_dtt_fechasPrioridad(ByVal p_dtt As DataTable) As DataTable

        If p_dtt.Columns.Contains("fechaLimite") = False Then
            p_dtt.Columns.Add(New DataColumn("fechaLimite", GetType(String)))
        End If

        If p_dtt.Columns.Contains("horaLimite") = False Then
            p_dtt.Columns.Add(New DataColumn("horaLimite", GetType(String)))
        End If

        For Each dtr As DataRow In p_dtt.Rows
            ' The full limit date for each priority id is computed from the current time and the
            ' equipment set in a_int_idEquipoPrioridad.
            dtr("fechaLimite") = samm_logica.Documento.f_dat_fechaLimite(dtr("id"), Now, New capadatos.samm_datos.equ_equipo(a_int_idEquipoPrioridad, -1))
            ' The time is taken before the column is overwritten with the date alone. Both use the
            ' server culture's short formats.
            dtr("horaLimite") = FormatDateTime(CDate(dtr("fechaLimite")), DateFormat.ShortTime)
            dtr("fechaLimite") = FormatDateTime(CDate(dtr("fechaLimite")), DateFormat.ShortDate)
        Next
        Return p_dtt
    End Function

    Private Function f_dtt_tiempoRespuestaPrioridad(ByVal p_dtt As DataTable) As DataTable
        ' Joins all ids with commas, such as "3,5,9", for an IN filter. An empty table gives an
        ' empty result table with no columns.
        Dim p_str_id As String = samm_logica.Miscelanea.f_str_campoToComas(p_dtt, "id", ",")
        Dim p_dtt_prioridades As New DataTable
        If p_str_id <> "" Then
            p_dtt_prioridades = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id in (" & p_str_id & ")", "", "id, tiempoRespuesta", f_str_empresaActual("doc_prioridadDocumentos"))
        End If
        Return p_dtt_prioridades
    End Function

#Region "Eventos y funciones generales"

    ''' <summary>
    ''' Shows the fixed text as a label and hides every input of either mode.
    ''' </summary>
    Public Sub s_enlazarLabel()

        Me.lbl.Text = a_str_texto
        lbl.Visible = True
        s_mostrarBusqueda(False)

    End Sub

    ''' <summary>
    ''' Clears the temporary filter and binds again before resetting the value, so the reset applies
    ''' to the freshly loaded list or grid.
    ''' </summary>
    Public Sub s_limpiar()
        lbl.Visible = False
        a_str_filtroTemporal = ""
        s_enlazar()
        ' -1 clears texts, selection and edit buttons through s_establecerValorSeleccionado.
        ValorSeleccionado = -1
    End Sub

    ''' <summary>
    ''' True shows the inputs of the current mode: search mode hides the list parts and shows the
    ''' search parts, dropdown mode the reverse. False hides both.
    ''' </summary>
    Private Sub s_mostrarBusqueda(ByVal p_bol_visible As Boolean)
        If p_bol_visible Then
            If a_bol_muchosRegistros Then


                drpListado.Visible = False
                imb_nuevoDRP.Visible = False

                imb_editaDRP.Visible = False
                rfvListado.Visible = False
                ' Also binds or shifts the filter grid, depending on m_int_posicionBusquedaGrilla.
                s_mostrarControles()
            Else
                s_ocultarControles()
                drpListado.Visible = True
                imb_nuevoDRP.Visible = a_bln_mostrarNuevoConDrop
                imb_editaDRP.Visible = a_bln_habilitaEdicion
                rfvListado.Visible = True
            End If
        Else
            imb_busqueda.Visible = False
            imb_busquedaArbol.Visible = False
            txt_busqueda.Visible = False
            txt_buscado.Visible = False

            drpListado.Visible = False
            imb_nuevoDRP.Visible = False

            imb_editaDRP.Visible = False
            rfvListado.Visible = False
        End If
    End Sub
    Private Sub s_mostrarpopup()
        ' State 0 marks the popup as open. Page_PreRender hides it again when the client has set
        ' the field to 1.
        hdd_estadoPop.Value = 0
        Session("cerrarPop") = False
        tbl_popup.Visible = True
        tbl_popup.Style("display") = ""
        divModal_bus.Style("display") = ""
        divModal_bus.Visible = True
        ' The registered script clears the page-global closed flag and positions the popup through
        ' ubicarPop, using the master page's hidden list of popup positions.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "", "function llamaUbicarPop(){try " &
                                                                                "{" &
                                                                                "pCerrado" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "=false; " &
                                                                                "ubicarPop('" & tbl_popup.ClientID & "','" & CType(Page.Master, samm_web.MasterPage).s_clientHiddenPOPUP() & "','" & hdd_tbl_posX.ClientID & "','" & hdd_tbl_posY.ClientID & "');" &
                                                                                "} catch (ex) {alert(ex)}}window.setTimeout('llamaUbicarPop()', 0);", True)
    End Sub
    ''' <summary>
    ''' Clears the stored position, so the next opening is placed again by ubicarPop.
    ''' </summary>
    Private Sub s_ocultarpopup(Optional ByVal p_bln_focoLupitaAfuera As Boolean = True)
        tbl_popup.Style("display") = "none"
        tbl_popup.Visible = False
        divModal_bus.Style("display") = "none"
        hdd_tbl_visible.Value = "none"
        hdd_tbl_posX.Value = ""
        hdd_tbl_posY.Value = ""
        divModal_bus.Visible = False
        ' By default, focus goes back to the magnifier button. PreRender passes False when the
        ' client closed the popup itself.
        If p_bln_focoLupitaAfuera Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "f_close" & Me.ClientID, " if(  document.getElementById('" & imb_busqueda.ClientID & "') != null) { document.getElementById('" & imb_busqueda.ClientID & "').focus();}", True)
        End If
    End Sub
    ''' <summary>
    ''' Brings every display in line with a new value: the text boxes, result grid, path label,
    ''' dropdown item, hidden id and edit buttons.
    ''' </summary>
    Private Sub s_establecerValorSeleccionado(ByVal p_int_valorseleccionado As Integer)
        txt_busqueda.CssClass = "txt_formulario" & Me.CssClass
        ' The text comparison passes for any positive value. Its string form starts with a digit
        ' from 1 to 9, which is greater than both "" and "0".
        If p_int_valorseleccionado > 0 And CStr(p_int_valorseleccionado) > f_str_valorSeleccione() Then
            Dim p_str_campo As String = f_str_campoBusqueda()
            Dim p_dtt As DataTable = samm_logica.Aplicacion.f_dtt_datosXtabla(Me.a_str_tabla, "id=" & p_int_valorseleccionado, "id,[" & p_str_campo & "]", f_str_empresaActual())
            ' If the record is not found, the text is marked "eliminado" followed by whatever
            ' f_str_campoxRegistro returns for it.
            If p_dtt.Rows.Count > 0 Then
                txt_busqueda.Text = p_dtt.Rows(0).Item(p_str_campo)
                txt_buscado.Text = p_dtt.Rows(0).Item(p_str_campo)
                txt_busqueda.CssClass = "txt_busSeleccionado"
            Else
                Dim p_bol_auxiliar As Boolean = False
                Dim p_str_Text As String = samm_logica.Aplicacion.f_str_campoxRegistro(p_int_valorseleccionado, Me.a_str_tabla, p_str_campo, p_bol_auxiliar)
                txt_busqueda.Text = f_str_textoDesdeArchivoRecurso("res_controles", "eliminado") & " " & p_str_Text
                txt_buscado.Text = f_str_textoDesdeArchivoRecurso("res_controles", "eliminado") & " " & p_str_Text
            End If
            ' The result grid keeps the same value. s_aceptar later passes it as the event
            ' argument.
            grilla.a_int_valorSeleccionado = p_int_valorseleccionado


            If a_bol_recursivo Then
                lbl_path.Text = f_str_pathNodoSeleccionado()
            Else
                lbl_path.Text = ""
            End If

            ' A value missing from the list, because it is filtered out or deleted, is added as a
            ' "modificado" or "eliminado" item so that setting SelectedValue below works.
            If drpListado.Items.FindByValue(p_int_valorseleccionado) Is Nothing Then

                Dim p_bol_ExisteEnList As Boolean = False
                Dim p_str_Text As String = samm_logica.Aplicacion.f_str_campoxRegistro(p_int_valorseleccionado, Me.a_str_tabla, f_str_campoBusqueda(), p_bol_ExisteEnList)
                If p_bol_ExisteEnList Then
                    drpListado.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_controles", "modificado") & " " & p_str_Text, p_int_valorseleccionado))
                Else
                    drpListado.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_controles", "eliminado") & " " & p_str_Text, p_int_valorseleccionado))
                End If

            End If
            drpListado.SelectedValue = p_int_valorseleccionado

            ' The hidden id is what the client edit scripts read.
            hdd_id.Value = p_int_valorseleccionado
            imb_editaDRP.Style("display") = ""
            imb_edita.Style("display") = ""

            imb_editaDRP.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "')"
            imb_edita.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "')"

            If txt_busqueda.Visible = True Then
                If a_bol_recursivo Then


                    ' Looks for children: the parent column is "id_" plus the table name from its
                    ' fifth character, so "gen_zona" gives "id_zona". The tree button stays
                    ' visible only while there are fewer children than the grid shows per page.
                    p_dtt = samm_logica.Aplicacion.f_dtt_datosXtabla(a_str_tabla, "id_" & a_str_tabla.Substring(4) & "=" & p_int_valorseleccionado, "id,[" & p_str_campo & "]", f_str_empresaActual())
                    If p_dtt.Rows.Count <> 0 Then

                        imb_busquedaArbol.Visible = p_dtt.Rows.Count < f_int_numeroRegistrosGrilla()
                    End If
                Else
                    imb_busquedaArbol.Visible = False
                End If


            End If
      
        Else
            ' Zero or negative clears the texts and the list selection and hides the edit buttons.
            ' The tree button then shows only in whole-tree mode.
            imb_editaDRP.Style("display") = "none"
            imb_edita.Style("display") = "none"
            txt_busqueda.Text = ""
            txt_buscado.Text = ""

            drpListado.ClearSelection()
            imb_busquedaArbol.Visible = a_bol_recursivoTodoelArbol
        End If


        ' The editarDrop preference decides how edit opens. False keeps the popup editor and
        ' cancels the click. True opens a tab at the site URL + "/forms/" + the table prefix
        ' before "_", such as "gen" for "gen_zona". Without the preference, the popup is used.
        If f_str_leerPreferencia(enu_preferencias.editarDrop.ToString) <> "" Then
            If Not CBool(f_str_leerPreferencia(enu_preferencias.editarDrop.ToString)) Then
                imb_editaDRP.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
                imb_edita.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
            Else
                imb_editaDRP.OnClientClick = "ejecutarEdicionpestana('" & hdd_id.ClientID & "','" & f_str_sitioWeb() & "/forms/" & a_str_tabla.Split("_")(0) & "','" & a_str_tabla & "','" & Me.ClientID.Replace("/", "_") & "')"
                imb_edita.OnClientClick = "ejecutarEdicionpestana('" & hdd_id.ClientID & "','" & f_str_sitioWeb() & "/forms/" & a_str_tabla.Split("_")(0) & "','" & a_str_tabla & "','" & Me.ClientID.Replace("/", "_") & "')"
            End If
        Else
            imb_editaDRP.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
            imb_edita.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
        End If

    End Sub
    Private Function f_int_retornarValorSeleccionado() As Integer

        ' Search mode reads the value stored by the setter, turning negative values into -1.
        If a_bol_muchosRegistros Then
            Return IIf(ViewState("ValorSeleccionado") >= 0, ViewState("ValorSeleccionado"), -1)
        Else

            If TypeOf (Page) Is samm_web.FormularioASPX Then
                ' After a popup round trip, the popup carries "uniqueID|value" (written in
                ' Page_PreRender). When the ID is this control's, the value is copied back into
                ' the hidden field.
                If CType(Page, samm_web.FormularioASPX).popup IsNot Nothing AndAlso
                   CType(Page, samm_web.FormularioASPX).popup.a_str_valorbus IsNot Nothing AndAlso
                   (CType(Page, samm_web.FormularioASPX).popup.a_str_valorbus <> "" And CType(Page, samm_web.FormularioASPX).popup.a_str_valorbus.Split("|")(0) = Me.UniqueID) Then
                    hdi_drpselect.Value = CType(Page, samm_web.FormularioASPX).popup.a_str_valorbus.Split("|")(1)


                End If
            End If
            ' A numeric value in the hidden field, from the client or the popup, takes priority
            ' over the dropdown's posted selection.
            If IsNumeric(hdi_drpselect.Value) Then
                Return hdi_drpselect.Value
            ElseIf Me.CssClass = "_bus" Then
                If Me.a_bln_obligatorio Then
                    Return IIf(drpListado.SelectedValue <> "", drpListado.SelectedValue, -1)
                Else
                    Return IIf(drpListado.SelectedValue <> "0" And drpListado.SelectedValue <> "", drpListado.SelectedValue, -1)
                End If
            ElseIf IsNumeric(hdi_drpselect.Value) Then
                Return hdi_drpselect.Value
            Else

                ' In other cases only "" means no selection, so a "0" placeholder comes back as 0.
                Return IIf(drpListado.SelectedValue <> "", drpListado.SelectedValue, -1)
            End If
        End If
    End Function
    Private Sub s_mostrarControles()

        ' Position 1 is a fresh search: the search controls are shown and the filter grid is bound
        ' with the typed text.
        If m_int_posicionBusquedaGrilla = 1 Then

            imb_busqueda.Visible = True
            imb_edita.Visible = a_bln_habilitaEdicion
            txt_busqueda.Visible = True
            txt_buscado.Visible = True
            If a_bol_muchosRegistros Then
                Dim p_str_valorBuscado As String = ""
                Dim p_str_msgEliminado As String = f_str_textoDesdeArchivoRecurso("res_controles", "eliminado")
                ' The text is not used as a filter when it is the "noExiste" marker or contains
                ' the "eliminado" marker. Those texts describe a missing record, not something the
                ' user typed.
                If Not (txt_busqueda.Text = resources.res_controles.noExiste Or (txt_busqueda.Text.Contains(p_str_msgEliminado) And p_str_msgEliminado <> "")) Then
                    p_str_valorBuscado = txt_busqueda.Text
                End If
                grd_buscar.DataSource = f_dtt_buscar(p_str_valorBuscado, m_int_posicionBusquedaGrilla)
                grd_buscar.DataBind()
                s_cambiarEstilos(Me.CssClass)
            End If

        ElseIf a_bol_muchosRegistros AndAlso grd_buscar.Rows.Count >= m_int_posicionBusquedaGrilla Then
            Dim p_txt_valor As TextBox
            p_txt_valor = CType((grd_buscar.Rows(m_int_posicionBusquedaGrilla - 2).FindControl("txt_buscar")), TextBox)
            CType(grd_buscar.Rows(m_int_posicionBusquedaGrilla - 1).FindControl("txt_buscar"), TextBox).Text = p_txt_valor.Text
            p_txt_valor.Text = ""

        End If

    End Sub

    Private Sub s_ocultarControles()
        'se ocultan controles de búsqueda
        imb_busqueda.Visible = False
        imb_edita.Visible = False
        imb_busquedaArbol.Visible = False
        txt_busqueda.Visible = False
        txt_buscado.Visible = False
        ' The filter grid exists only in search mode. In dropdown mode it is left untouched.
        If a_bol_muchosRegistros Then
            grd_buscar.Visible = False
        End If

    End Sub

    Public Overrides Sub s_cambiarEstilos(ByVal p_str_cssClass As String)
        ' The class suffix is applied to every input of the current mode. In search mode a
        ' selected value gets its own class on the text box.
        If a_bol_muchosRegistros Then
            If ValorSeleccionado > 0 Then
                txt_busqueda.CssClass = "txt_busSeleccionado"

            Else
                txt_busqueda.CssClass = "txt_formulario" & p_str_cssClass
            End If
            For Each p_grd_fila As GridViewRow In grd_buscar.Rows
                Dim p_txt_valor As TextBox = CType(p_grd_fila.FindControl("txt_buscar"), TextBox)
                Dim p_drp_valor As DropDownList = CType(p_grd_fila.FindControl("drp_buscar"), DropDownList)
                p_txt_valor.CssClass = "txt_formulario" & p_str_cssClass
                p_drp_valor.CssClass = "drp" & p_str_cssClass
            Next
        Else
            drpListado.CssClass = "drp" & p_str_cssClass
        End If
    End Sub

    Private Sub s_establecerToolTipAyuda(ByVal p_str_ayuda As String)

        If a_bol_muchosRegistros Then
            ' p_str_ayuda is escaped for the single-quoted script string.
            txt_busqueda.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"
            txt_busqueda.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"
            txt_busqueda.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_busqueda.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Else
            drpListado.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"
            drpListado.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"
            drpListado.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            drpListado.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        End If
    End Sub

    ''' <summary>
    ''' Only the show handlers are cleared. The hide handlers on blur and keypress stay, which is
    ''' harmless with nothing left to show.
    ''' </summary>
    Private Sub s_quitarToolTipAyuda()

        If a_bol_muchosRegistros Then
            txt_busqueda.Attributes("onclick") = ""
            txt_busqueda.Attributes("onfocus") = ""
        Else
            drpListado.Attributes("onclick") = ""
            drpListado.Attributes("onfocus") = ""
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, the parameter means enabled: True turns everything on, and the read-only
    ''' state of the text box is its opposite.
    ''' </summary>
    Private Sub s_habilitarControles(ByVal p_bol_deshabilitar As Boolean)
        drpListado.Enabled = p_bol_deshabilitar
        imb_nuevoDRP.Enabled = p_bol_deshabilitar
        imb_editaDRP.Enabled = p_bol_deshabilitar
        rfv_buscado.Enabled = p_bol_deshabilitar
        rfvListado.Enabled = p_bol_deshabilitar

        txt_busqueda.ReadOnly = Not p_bol_deshabilitar
        imb_busqueda.Enabled = p_bol_deshabilitar
        imb_edita.Enabled = p_bol_deshabilitar
        imb_busquedaArbol.Enabled = p_bol_deshabilitar
    End Sub


#End Region

#Region "Eventos y funciones de búsqueda"
    ''' <summary>
    ''' Returns True only when nothing matched. Any other outcome, whether a direct selection or a
    ''' listed result, returns False, which ends the magnifier loop.
    ''' </summary>
    Private Function f_bln_buscar() As Boolean

        Dim p_dtt_Buscar As DataTable = f_dtt_busquedaAvanzada(grd_buscar)
        If p_dtt_Buscar.Rows.Count = 0 Then
            Return True
        ElseIf p_dtt_Buscar.Rows.Count = 1 And ValorSeleccionado <> p_dtt_Buscar.Rows(0).Item("id") Then
            s_aceptar(p_dtt_Buscar.Rows(0).Item("id"))
            Dim p_str_script As String = "window.setTimeout('focoImb_buscar()', 0);function focoImb_buscar(){" & _
            "try {" & _
            "document.getElementById('" & imb_busqueda.ClientID & "').focus();" & _
            "} catch (ex) {" & _
            "}" & _
            "}"
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "FocusScriptF" & Me.ClientID, p_str_script, True)
        Else
            ' Highlights the current selection among the results. Example: results with ids 4, 9,
            ' 12 and a selection of 9 give index 1.
            If ValorSeleccionado > 0 Then
                Dim p_int_indiceSeleccionado As Integer = 0
                For Each dtr As DataRow In p_dtt_Buscar.Rows
                    If dtr("id") = ValorSeleccionado Then
                        grilla.a_int_indiceSeleccionado = p_int_indiceSeleccionado
                        Exit For
                    End If
                    p_int_indiceSeleccionado += 1
                Next
            End If
            grilla.s_enlazar(p_dtt_Buscar, False)
            s_controlesRecursivo()
            If m_str_focoPopup <> "" Then
                ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "FocusScript" & Me.ClientID, m_str_focoPopup, True)
            ElseIf tbl_popup.Visible Then
                imb_buscar.Focus()
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Central end point of every selection path.
    ''' </summary>
    Private Sub s_aceptar(ByVal p_int_idValorSeleccionado As Integer)
        ' Only search mode has a popup to close.
        If a_bol_muchosRegistros Then
            s_ocultarpopup()
        End If

        ValorSeleccionado = p_int_idValorSeleccionado
        lbl_buscado.Text = ""

        ' The event argument is read from the result grid. s_establecerValorSeleccionado sets the
        ' grid's value for positive values only.
        Onseleccionar(Me, New CommandEventArgs("Seleccionada", grilla.a_int_valorSeleccionado))
    End Sub

    ''' <summary>
    ''' limpia los nombres de las columnas principales, esto para que se capturen las nueva seleccionadas
    ''' </summary>
    Public Sub s_limpiarColumnasPrincipales()
        ' The next grid binding starts without remembered main columns, so newly chosen columns
        ' are picked up.
        ViewState("m_str_columnasPrincipales") = ""
    End Sub

    ''' <summary>
    ''' True only when the table has a parent column and at least one row points to the current
    ''' value as its parent.
    ''' </summary>
    Private Function f_bln_registroActualConHijos() As Boolean
        Dim p_int_idSeleccionado As Integer = ValorSeleccionado
        Dim p_dtt_dato As DataTable = capadatos.samm_datos.columnas.f_dtt_columnas(a_str_tabla)

        ' The parent column name is "id_" plus the table name from its fifth character, so
        ' "gen_zona" gives "id_zona".
        Dim p_dtv_dato As New DataView(p_dtt_dato, "columna= 'id_" & Me.a_str_tabla.Substring(4, Me.a_str_tabla.Length - 4) & "'", Nothing, DataViewRowState.CurrentRows)

        Dim p_dtt_hijos As New DataTable

        If p_dtv_dato.Count > 0 Then
            If p_int_idSeleccionado > 0 Then


                If samm_logica.Aplicacion.f_dtt_datosXtabla(a_str_tabla, "id_" & Me.a_str_tabla.Substring(4, Me.a_str_tabla.Length - 4) & "=" & p_int_idSeleccionado, "id", f_str_empresaActual(a_str_tabla)).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Sub s_controlesRecursivo()
        ' A table counts as recursive only if f_bln_esRecursivo says so and recursion is not
        ' suppressed. The result is kept in a_bol_recursivo for other methods.
        If f_bln_esRecursivo() And Not a_bol_omitirRecursividad Then
            a_bol_recursivo = True
            lbl_path.Visible = True
            ' In search mode with nothing selected, the tree button shows only in whole-tree mode.
            ' With a selection, s_establecerValorSeleccionado decides instead.
            If a_bol_muchosRegistros Then
                If ValorSeleccionado <= 0 Then

                    imb_busquedaArbol.Visible = a_bol_recursivoTodoelArbol
                End If

            Else
                ' Dropdown mode shows the hierarchy as indentation, so the tree button is never
                ' shown there.
                imb_busquedaArbol.Visible = False
            End If
        Else
            a_bol_recursivo = False
            lbl_path.Visible = False
            imb_busquedaArbol.Visible = False
        End If
    End Sub


    Private Function f_dtt_esRecursivo(ByVal p_dtt As DataTable) As DataTable

        ' Reordering only happens for recursive tables in dropdown mode, and not when the
        ' contract-visit filter applies. In every other case the table comes back unchanged.
        Dim p_bol_recursivo As Boolean = f_bln_esRecursivo() And Not a_bol_omitirRecursividad

        If p_bol_recursivo Then
            If a_bol_muchosRegistros = False Then

                Dim p_dtt_final As DataTable = New DataTable
                ' Copy keeps the column layout. The rows are cleared and rebuilt in tree order.
                p_dtt_final = p_dtt.Copy


                If m_bol_esEsquipoVisitaContrato = False Then

                    p_dtt_final.Rows.Clear()

                    If Me.a_str_tabla = "gen_zona" Then
                        ' Zones start from the rows at the default level. Each distinct parent of
                        ' those rows is expanded once, so the list begins with that level and its
                        ' descendants.
                        Dim p_dtv_dato As New DataView(p_dtt, "nivel=" & a_int_nivelXDefecto, "", DataViewRowState.CurrentRows)
                        Dim p_lst_guiados As New ArrayList
                        For a As Integer = 0 To p_dtv_dato.Count - 1
                            If Not p_lst_guiados.Contains(p_dtv_dato(a).Item("id_zona")) Then

                                '1ero: seleccionar el registro para saber si tiene padre
                                '2do: durante el ciclo es preciso filtrar la columna id con el valor del id del resultado anterior
                                Call s_crearHijos(p_dtv_dato(a).Item("id_zona"), p_dtt_final, p_dtt, "id_zona", "")
                                p_lst_guiados.Add(p_dtv_dato(a).Item("id_zona"))
                            End If

                        Next
                    Else
                        'hay registros cuyo id_padre es nulo, por eso se lee primero la tabla y se saca 1 registro, si existe se puede usar el id_padre, sino se coloca un 0
                        'si la zona actual es rechazada y todas su zonas hijas tambien se usa el 0, una última excepción
                        Dim p_dtv_dato As New DataView(p_dtt, "", f_str_campoRecursivo, DataViewRowState.CurrentRows)
                        ' Sorting by the parent column puts the smallest parent value first. That
                        ' value is taken as the root whose children start the tree.
                        Dim p_dtt_resultados As DataTable = p_dtv_dato.ToTable
                        Dim p_str_campoRecursivo As String = f_str_campoRecursivo()
                        If p_dtt_resultados.Rows.Count > 0 Then
                            s_crearHijos(p_dtt_resultados.Rows(0).Item(p_str_campoRecursivo), p_dtt_final, p_dtt, p_str_campoRecursivo, "")
                        Else
                            s_crearHijos(0, p_dtt_final, p_dtt, p_str_campoRecursivo, "")
                        End If

                        ' Client users of ter_sucursal also get branches the tree walk did not
                        ' reach, added at the end.
                        If f_bln_esCliente() And Me.a_str_tabla = "ter_sucursal" Then

                            Dim p_dtt_todasSucursales As DataTable
                            p_dtt_todasSucursales = p_dtt.Copy()
                            Dim p_str_Filtros As String = ""

                            Dim p_int_cont As Integer = 1
                            ' Builds a filter that excludes every placed id. Ids 3 and 5 give " id
                            ' <>3 and id <>5". An empty tree gives an empty filter, which selects
                            ' every row.
                            For Each p_dtr_dilas As DataRow In p_dtt_final.Rows

                                If p_dtt_final.Rows.Count = p_int_cont Then
                                    p_str_Filtros += " id <>" & p_dtr_dilas("id").ToString
                                Else
                                    p_str_Filtros += " id <>" & p_dtr_dilas("id").ToString & " and"
                                End If
                                p_int_cont += 1
                            Next
                            Dim p_ary_sucursales() As DataRow
                            p_ary_sucursales = p_dtt_todasSucursales.Select(p_str_Filtros)
                            For Each p_drw As DataRow In p_ary_sucursales

                                p_dtt_final.ImportRow(p_drw)
                            Next


                        End If


                    End If
                End If


                Return p_dtt_final
            Else
                Return p_dtt
            End If
        Else
            Return p_dtt
        End If

    End Function

    ''' <summary>
    ''' Depth-first walk: each child row is added right after its parent, then its own children.
    ''' Rows whose parent column is null never match the filter, so they are not reached.
    ''' </summary>
    Private Sub s_crearHijos(ByVal p_int_padre As Integer, ByRef p_dtt_ordenado As DataTable _
                           , ByVal p_dtt As DataTable, ByVal p_str_colRecursiva As String, ByVal p_str_puntos As String)
        Dim p_dtv_dato As DataView
        Dim p_dtt_hijos As DataTable
        Dim p_dtr_nuevafila As DataRow
        p_dtv_dato = New DataView(p_dtt, p_str_colRecursiva & "=" & p_int_padre, "", DataViewRowState.CurrentRows)
        p_dtt_hijos = p_dtv_dato.ToTable

        For Each p_dtr_dila As DataRow In p_dtt_hijos.Rows
            p_dtr_nuevafila = p_dtt_ordenado.NewRow
            For Each p_reg_columnas As DataColumn In p_dtt.Columns
                ' Only a string search field gets the prefix. Two dots are added per level, so the
                ' result reads "Norte", "..Centro", "....Barrio".
                If p_reg_columnas.DataType.ToString.Contains("String") AndAlso p_reg_columnas.ColumnName = f_str_campoBusqueda() Then
                    p_dtr_nuevafila.Item(p_reg_columnas.ColumnName) = p_str_puntos & p_dtr_dila.Item(p_reg_columnas.ColumnName)
                Else
                    p_dtr_nuevafila.Item(p_reg_columnas.ColumnName) = p_dtr_dila.Item(p_reg_columnas.ColumnName)
                End If

            Next
            p_dtt_ordenado.Rows.Add(p_dtr_nuevafila)
            s_crearHijos(p_dtr_dila.Item("id"), p_dtt_ordenado, p_dtt, p_str_colRecursiva, p_str_puntos & "..")
        Next
    End Sub


#End Region

#Region "Eventos y funciones del árbol"
    Protected Sub trv_SelectedNodeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles trv.SelectedNodeChanged
        ' Every other node becomes selectable again, and the chosen node stops raising events when
        ' clicked again. Then the selection is accepted.
        s_hablilitarNodos(trv.Nodes)
        trv.SelectedNode.SelectAction = TreeNodeSelectAction.None
        s_aceptar(trv.SelectedNode.Value)
    End Sub

    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv.TreeNodePopulate

        ' Own-table trees load children by parent value. The family tree moves through subfamilies
        ' and then models, as recorded in m_bol_arbolFamilia.
        If m_bol_tipoArbol = True Then
            s_crearNodos(e.Node.ChildNodes, e.Node.Value)
        Else
            If m_bol_arbolFamilia = 1 Then
                s_crearNodosSubFamilias(e.Node)

            End If
            If m_bol_arbolFamilia = 2 Then
                s_crearNodosModelos(e.Node)

            End If
        End If

    End Sub

    Private Sub s_enlazarArbol()
        
        ' The root is the current record unless whole-tree mode is on or nothing is selected. In
        ' those cases it is 0.
        Dim p_int_nodo As Integer = IIf(ValorSeleccionado > 0 And a_bol_recursivoTodoelArbol = False, ValorSeleccionado, 0)
        s_crearArbol(p_int_nodo)
        lbl_path.Text = f_str_pathNodoSeleccionado()
        s_ocultarInnecesarios()
    End Sub

    Private Sub s_crearArbol(ByVal p_int_valorNodo As Integer)
        m_bol_tipoArbol = True
        ' Nodes are always cleared first, so the check below always creates a new root.
        trv.Nodes.Clear()
        If trv.Nodes.Count = 0 Then
            ' In whole-tree mode the root has no text. Otherwise it shows the selected record's
            ' text.
            Dim p_ndw_raiz As New TreeNode(IIf(a_bol_recursivoTodoelArbol = False, txt_buscado.Text, ""), p_int_valorNodo)
            p_ndw_raiz.SelectAction = TreeNodeSelectAction.SelectExpand
            ' PopulateOnDemand with Expand raises TreeNodePopulate, which loads the first level
            ' through s_crearNodos.
            p_ndw_raiz.PopulateOnDemand = True
            p_ndw_raiz.Expand()
            trv.Nodes.Add(p_ndw_raiz)
        End If
    End Sub

    Public Sub s_arbolFamilia()
        ' Builds the family tree, switches the popup to tree view and opens it.
        s_crearArbol()
        tbl_grilla.Visible = False
        tbl_arbol.Visible = True
        s_mostrarpopup()
    End Sub
    Private Sub s_crearArbol()
        m_bol_tipoArbol = False
        ' The family tree is built only once. Later calls keep the existing nodes and their
        ' expanded state.
        If trv.Nodes.Count = 0 Then

            ' Roots are families without a parent that either own catalogue equipment or are
            ' parents of other families.
            Dim p_dtt As DataTable = capadatos.samm_datos.gen_familia.f_dttgen_familias("familia in (select familia from view_gen_familia where familia_codigo in (select cat_catalogo_equipo_gen_familia_familia_codigo from view_cat_catalogo_equipo) or familia in (select gen_familia_padre_familia from view_gen_familia where gen_familia_padre_familia <> '')) and gen_familia_padre_familia=''", "", _
            "id, familia,  gen_familia_padre_familia, familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), f_str_empresaActual(), ""))

            If p_dtt.Rows.Count = 0 Then
                trv.Visible = False
            End If
            For Each p_dtr_fila As DataRow In p_dtt.Rows
                Dim p_ndw_raiz As New TreeNode(p_dtr_fila.Item("familia"), p_dtr_fila.Item("id"))
                m_str_modelo = p_dtr_fila.Item("familia_codigo")
                ' Texts longer than 53 characters are cut, and the full text goes to the tooltip.
                If p_ndw_raiz.Text.Length > 53 Then
                    p_ndw_raiz.ToolTip = p_ndw_raiz.Text
                    p_ndw_raiz.Text = Left(p_ndw_raiz.Text, 53)
                End If
                ' Family nodes only group items. Only model leaves, added in s_crearNodosModelos,
                ' can be selected.
                p_ndw_raiz.SelectAction = TreeNodeSelectAction.None

                p_ndw_raiz.PopulateOnDemand = True
                trv.Nodes.Add(p_ndw_raiz)
                m_bol_arbolFamilia = 1
                p_ndw_raiz.Expand()
            Next
            If trv.Nodes.Count > 0 Then trv.Nodes(0).Expand()

        End If
    End Sub
    Private Sub s_crearNodosSubFamilias(ByVal p_node As TreeNode)
        ' Children are found by the parent family's name, taken from the node text. Single quotes
        ' are doubled for the SQL literal.
        Dim p_dtt As DataTable = capadatos.samm_datos.gen_familia.f_dttgen_familias("gen_familia_padre_familia='" & p_node.Text.Replace("'", "''") & "'", "", _
              "id, familia,  gen_familia_padre_familia, familia_codigo", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), f_str_empresaActual(), ""))
        ' A family without subfamilies switches the next populate to loading models.
        If p_dtt.Rows.Count = 0 Then
            m_bol_arbolFamilia = 2

        Else

            For Each p_dtr_fila As DataRow In p_dtt.Rows
                Dim p_ndw_raiz As New TreeNode(p_dtr_fila.Item("familia"), p_dtr_fila.Item("id"))
                m_str_modelo = p_dtr_fila.Item("familia_codigo")

                If p_ndw_raiz.Text.Length > 53 Then
                    p_ndw_raiz.ToolTip = p_ndw_raiz.Text
                    p_ndw_raiz.Text = Left(p_ndw_raiz.Text, 53)
                End If
                p_ndw_raiz.SelectAction = TreeNodeSelectAction.None
                p_ndw_raiz.PopulateOnDemand = True
                p_node.ChildNodes.Add(p_ndw_raiz)
                m_bol_arbolFamilia = 1
                p_ndw_raiz.Expand()
            Next
        End If
        trv.Nodes(0).Expand()
    
    End Sub
    Private Sub s_crearNodosModelos(ByVal p_node As TreeNode)
        ' Loads the catalogue equipment of the family code kept in m_str_modelo, the code of the
        ' last family node created.
        Dim p_dtt As DataTable = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_gen_familia_familia_codigo='" & m_str_modelo.ToString.Replace("'", "''") & "'", "", "id, [catalogo.equipo]", f_str_empresaActual("cat_catalogo.equipo"))

        For Each p_dtr_fila As DataRow In p_dtt.Rows
            Dim p_ndw_raiz As New TreeNode(p_dtr_fila.Item("catalogo.equipo"), p_dtr_fila.Item("id"))
            ' Model names are cut at 47 characters, with the full name in the tooltip.
            If p_ndw_raiz.Text.Length > 47 Then
                p_ndw_raiz.ToolTip = p_ndw_raiz.Text
                p_ndw_raiz.Text = Left(p_ndw_raiz.Text, 47)
            End If
            m_bol_arbolFamilia = 0
            ' Selectable leaves. Choosing one goes through trv_SelectedNodeChanged into s_aceptar.
            p_ndw_raiz.SelectAction = TreeNodeSelectAction.Select
            p_node.ChildNodes.Add(p_ndw_raiz)
            m_bol_arbolFamilia = 0
        Next


    End Sub

    Protected Sub s_ubicarDiv()
        ' Stretches the modal overlay across the whole page after rendering, slightly narrower
        ' than the total width.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "divCargScript2", "window.setTimeout('u_pop()', 0);" & _
                                                                                     "function u_pop(){" & _
                                                                                     "try {" & _
                                                                                     "document.getElementById('" & divModal_bus.ClientID & "').style.width=(getXTotal() - 25)+'px';" & _
                                                                                     "document.getElementById('" & divModal_bus.ClientID & "').style.display='block';" & _
                                                                                     "document.getElementById('" & divModal_bus.ClientID & "').style.height=getYTotal()+'px';" & _
                                                                                     "} catch (ex) {" & _
                                                                                     "}" & _
                                                                                     "}", True)
    End Sub


    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer)
        ' Children are the rows whose recursive column equals the parent value, restricted by the
        ' control's filters.
        Dim p_dtv_arbol As New DataView(f_dtt_datosXtabla_Arbol(a_str_tabla, f_str_evaluaFiltros(f_str_campoRecursivo() & "=" & p_int_value)))

        For i As Int16 = 0 To p_dtv_arbol.Count - 1
            Dim p_nodw_nodo As New TreeNode(p_dtv_arbol.Item(i)(f_str_campoBusqueda).ToString, p_dtv_arbol.Item(i)("id").ToString)
            p_nodw_nodo.SelectAction = TreeNodeSelectAction.Select
            p_nodw_nodo.PopulateOnDemand = True

            ' Expand then Collapse leaves the node closed. Its children are loaded only when the
            ' user opens it.
            p_nodw_nodo.Expand()
            p_nodw_nodo.Collapse()

            ' The node of the current selection is preselected, so the path and the unfold logic
            ' can find it.
            If CDbl(p_nodw_nodo.Value) = ValorSeleccionado Then
                p_nodw_nodo.Select()
            End If

            p_tnc_nodos.Add(p_nodw_nodo)
        Next
    End Sub

    Private Sub s_hablilitarNodos(ByVal p_nodes As TreeNodeCollection)
        For Each p_nde_nodos As TreeNode In p_nodes
            ' Walks the whole tree recursively. Every node except the current selection becomes
            ' selectable again.
            If CDbl(p_nde_nodos.Value) <> ValorSeleccionado Then
                p_nde_nodos.SelectAction = TreeNodeSelectAction.Select
            End If
            s_hablilitarNodos(p_nde_nodos.ChildNodes)
        Next
    End Sub

    Private Sub s_ocultarInnecesarios()
        ' Only the branch leading to the selection stays open. Everything is collapsed, then each
        ' node along the ValuePath is expanded and the selected node is closed again.
        If trv.SelectedNode IsNot Nothing Then
            trv.CollapseAll()
            Dim p_str_selectValuePath As String = trv.SelectedNode.ValuePath
            Dim p_str_auxValuePath As String = ""
            ' For a ValuePath such as "0/12/37", the nodes "0", "0/12" and "0/12/37" are expanded
            ' in that order.
            For Each p_str_nodo As String In p_str_selectValuePath.Split("/")

                If p_str_auxValuePath = "" Then
                    p_str_auxValuePath += p_str_nodo
                Else
                    p_str_auxValuePath += "/" & p_str_nodo
                End If
                trv.FindNode(p_str_auxValuePath).Expand()
            Next
            trv.FindNode(p_str_auxValuePath).Collapse()
        End If


    End Sub

    ''' <summary>
    ''' Turns the selected node's ValuePath into a path of node texts. "0/12/37" with texts Root,
    ''' Norte and Centro gives "/Root/Norte/Centro", and a root with empty text gives
    ''' "//Norte/Centro". With no selected node it returns "".
    ''' </summary>
    Public Function f_str_pathNodoSeleccionado() As String
        If Not trv.SelectedNode Is Nothing Then
            Dim p_str_selectValuePath As String = trv.SelectedNode.ValuePath
            Dim p_str_auxValuePath As String = ""
            Dim p_str_auxPath As String = ""

            For Each p_str_nodo As String In p_str_selectValuePath.Split("/")

                If p_str_auxValuePath = "" Then
                    p_str_auxValuePath += p_str_nodo
                Else
                    p_str_auxValuePath += "/" & p_str_nodo
                End If
                p_str_auxPath += "/" & trv.FindNode(p_str_auxValuePath).Text

            Next

            Return p_str_auxPath
        Else
            Return ""
        End If
    End Function

#End Region

    Protected Sub lnk_nuevoDrp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnk_nuevoDrp.Click
        ' Hidden link posted by the client function from s_scriptPostBack after a record is
        ' created in the popup. The list is reloaded to include the new record, then the id placed
        ' in hdd_id is selected.
        s_enlazar()
        s_aceptar(hdd_id.Value)
    End Sub

    Private Sub s_scriptPostBack()
        ' Defines s_busquedaAvanzada_ plus the client ID, with slashes and dots replaced, which
        ' runs the link's postback. This gives popup scripts a named entry point for each control.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "lnkCargScript1" & Me.ClientID, "function s_busquedaAvanzada_" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "(){" & Page.ClientScript.GetPostBackClientHyperlink(lnk_nuevoDrp, "") & "}", True)

    End Sub

    Protected Sub imb_deseleccionar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_deseleccionar.Click
        ' Clearing uses the placeholder's meaning: -1 when required, 0 when optional.
        If f_str_valorSeleccione() = "" Then
            ValorSeleccionado = -1
        Else
            ValorSeleccionado = 0
        End If
        s_ocultarpopup()
        ' Raises the selection event so the page reacts to the cleared value as it would to any
        ' other selection.
        s_aceptar(ValorSeleccionado)

    End Sub

    Protected Sub grd_buscar_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_buscar.RowDataBound
        If tbl_popup.Visible Then
            If e.Row.RowType = DataControlRowType.DataRow Then
                Dim p_str_nombreFuncionesFoco As String = "DoFocus" & Me.ClientID.Replace("/", "_").Replace(".", "_")
                ' Only the first data row gets focus handling. Enter in its text box runs the
                ' popup search button.
                If e.Row.RowIndex = 0 Then
                    If CType(e.Row.FindControl("txt_buscar"), TextBox).Visible Then

                        CType(e.Row.FindControl("txt_buscar"), TextBox).Attributes.Add("onkeypress", "s_asignaEventoEnterBUS(event,'" & imb_buscar.ClientID & "');")
                        ' The 500 ms delay lets the popup be positioned before focus moves. The
                        ' function name includes the client ID, so several controls on one page do
                        ' not clash.
                        m_str_focoPopup = "window.setTimeout('" & p_str_nombreFuncionesFoco & "()', 500);" & _
                        "function " & p_str_nombreFuncionesFoco & "(){" & _
                        "try {" & _
                        "document.getElementById('" & CType(e.Row.FindControl("txt_buscar"), TextBox).ClientID & "').focus();" & _
                        "} catch (ex) {" & _
                        "}" & _
                        "}"

                    ElseIf CType(e.Row.FindControl("drp_buscar"), DropDownList).Visible Then

                        m_str_focoPopup = "window.setTimeout('" & p_str_nombreFuncionesFoco & "()', 500);" & _
                         "function " & p_str_nombreFuncionesFoco & "(){" & _
                         "try {" & _
                         "document.getElementById('" & CType(e.Row.FindControl("drp_buscar"), DropDownList).ClientID & "').focus();" & _
                         "} catch (ex) {" & _
                         "}" & _
                         "}"


                    End If
                End If
            End If
        End If
    End Sub

    Private Sub s_establecerValoresTabla()
        ' The popup's own hidden fields hold its last position. If they are empty, the master
        ' page's shared list is used.
        If hdd_tbl_posX.Value <> "" Then
            tbl_popup.Style("display") = ""
            tbl_popup.Style("left") = hdd_tbl_posX.Value
            tbl_popup.Style("top") = hdd_tbl_posY.Value
        Else
            Dim hiden As String = CType(Page.Master, samm_web.MasterPage).f_hdd_HiddenPOPUP()
            Dim p_hdd As String = ""
            If hiden <> "" Then
                ' The master list has entries like "pop1@100px,50px|pop2@10px,20px". This
                ' control's entry supplies left and top, and the list is written back without it
                ' and without duplicates of the others.
                For Each p_str_valor As String In hiden.Split("|")
                    If tbl_popup.ClientID = p_str_valor.Split("@")(0) Then

                        tbl_popup.Style("display") = ""
                        tbl_popup.Style("left") = p_str_valor.Split("@")(1).Split(",")(0)
                        tbl_popup.Style("top") = p_str_valor.Split("@")(1).Split(",")(1).Split("|")(0)

                    ElseIf p_str_valor <> "" And Not p_hdd.Contains(p_str_valor) Then
                        p_hdd += p_str_valor & "|"
                    End If
                Next
                CType(Page.Master, samm_web.MasterPage).s_establecerHiddenPOPUP(p_hdd)
            End If
        End If
    End Sub

    Private Sub s_scriptParaEdicion(ByVal p_bol_edicion As Boolean)
        If p_bol_edicion Then

            ' Appends the hidden-id update to any existing onChange with no separator, so an
            ' earlier handler has to end with a semicolon.
            If drpListado.Attributes("onChange") = "" Then
                drpListado.Attributes("onChange") = "establecerSeleccionEnHdd('" & hdd_id.ClientID & "','" & drpListado.ClientID & "','" & imb_edita.ClientID & "','" & imb_editaDRP.ClientID & "')"
            Else
                drpListado.Attributes("onChange") += "establecerSeleccionEnHdd('" & hdd_id.ClientID & "','" & drpListado.ClientID & "','" & imb_edita.ClientID & "','" & imb_editaDRP.ClientID & "')"
            End If

            ' Edit buttons show only while a positive value is selected.
            If ValorSeleccionado > 0 Then
                imb_editaDRP.Style("display") = ""
                imb_edita.Style("display") = ""
            Else
                imb_editaDRP.Style("display") = "none"
                imb_edita.Style("display") = "none"

            End If


            imb_editaDRP.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
            imb_edita.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
        End If

        ' The same editarDrop rule as in s_establecerValorSeleccionado, so the last method called
        ' sets the final click script.
        If f_str_leerPreferencia(enu_preferencias.editarDrop.ToString) <> "" Then
            If Not CBool(f_str_leerPreferencia(enu_preferencias.editarDrop.ToString)) Then
                imb_editaDRP.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
                imb_edita.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
            Else
                imb_editaDRP.OnClientClick = "ejecutarEdicionpestana('" & hdd_id.ClientID & "','" & f_str_sitioWeb() & "/forms/" & a_str_tabla.Split("_")(0) & "','" & a_str_tabla & "','" & Me.ClientID.Replace("/", "_") & "')"
                imb_edita.OnClientClick = "ejecutarEdicionpestana('" & hdd_id.ClientID & "','" & f_str_sitioWeb() & "/forms/" & a_str_tabla.Split("_")(0) & "','" & a_str_tabla & "','" & Me.ClientID.Replace("/", "_") & "')"
            End If
        Else
            imb_editaDRP.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
            imb_edita.OnClientClick = "ejecutarEdicion('" & hdd_id.ClientID & "','" & a_str_tabla.Replace(".", "_") & "','" & Me.ClientID.Replace("/", "_") & "');return false;"
        End If

    End Sub


    Public Sub s_clickBusqueda()
        ' Lets a page start the magnifier search from code. The handler does not use its
        ' arguments, so Nothing is passed.
        If a_bol_muchosRegistros Then
            imb_busqueda_Click(Nothing, Nothing)
        End If
    End Sub


    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        ' Leaves the dropdown choice with the popup as "uniqueID|value", which
        ' f_int_retornarValorSeleccionado reads back on the next request.
        If hdi_drpselect.Value <> "" AndAlso CType(Page, samm_web.FormularioASPX).popup IsNot Nothing Then
            CType(Page, samm_web.FormularioASPX).popup.a_str_valorbus = Me.UniqueID & "|" & hdi_drpselect.Value
        End If
        ' A value of 1 means the client closed the popup. It is hidden on the server without
        ' moving focus.
        If hdd_estadoPop.Value = 1 Then
            s_ocultarpopup(False)


        End If

        ' Keeps the filter dropdowns bound to the current result table whenever the popup renders.
        If tbl_popup.Visible = True Then
            s_enlazarDropBuscar(grilla.f_dtt_tabla, grd_buscar)
        End If
    End Sub


End Class
End Namespace
