' A modal popup user control that shows either a component loaded from an .ascx path or a built-in
' confirmation with an accept button. Visibility, the parameter string and the scroll flag are
' kept in ViewState, while the popup's on-screen display and position travel through hidden fields
' filled by client script and are reapplied on each load. Setting a_bol_visible to true calls
' s_mostrarpopup, which rebuilds the panel through s_inicializarControles and registers the
' startup script that places the table. The session flag PopESC is read in Init to switch off the
' panel's view state, and it is reset in Load and whenever the popup is shown.
Imports samm_logica
Imports website.samm_componentes
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports controles

Namespace samm_controles
Partial Class controles_general_popup
    Inherits popup

#Region "Propiedades"

    ''' <summary>
    ''' Setting true rebuilds and shows the popup and hands the parameter to a newly loaded
    ''' component; setting false only hides it. When nothing is stored, the getter returns False.
    ''' </summary>
    Public Overrides Property a_bol_visible() As Boolean
        Get
            Return CType(ViewState("a_bol_visible"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_visible") = value
            If (value) Then
                Me.s_mostrarpopup(True)
                pnl_control.EnableViewState = True
                Session("PopESC") = False
            Else
                Me.s_ocultarpopup()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Parámetro que soporta más información, de momento sólo para el caso de eliminar.
    ''' </summary>
    Public Overrides Property a_str_parametro() As String
        Get
            ' Split on "|": field 0 is an action, field 1 is the message that s_cargarConfirm
            ' shows, and fields 2 and 3 are used for the deletability check.
            Return CType(ViewState("a_str_parametro"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property

    Public Overrides Property a_str_titulo() As String
        Get
            Return lbl_tituloPopup.Text
        End Get
        Set(ByVal value As String)
            lbl_tituloPopup.Text = value
        End Set
    End Property

    ''' <summary>
    ''' <c>boolean</c> <para>Boolean para mostrar el scroll o no.</para>
    ''' </summary>
    Public Property a_bol_ocultarScroll() As Boolean
        Get
            ' Concatenated into the ubicarPop call as the text "True" or "False".
            Return CType(ViewState("a_bol_ocultarScroll"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_ocultarScroll") = value
        End Set
    End Property

#End Region

#Region "Sucesos"

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' When PopESC was left True, the panel's view state is switched off for this request;
        ' Page_Unload switches it back on.
        If (Session("PopESC") = True) Then
            pnl_control.EnableViewState = False
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Default position, set on the first request only.
            a_int_arriba = 120
            a_int_izquierda = 70
        End If

        ' The client close script receives this field's ID, and a value of 1 hides the popup on
        ' the server. s_mostrarpopup sets it back to 0 when showing.
        If hdd_estadoPop.Value = 1 Then
            a_bol_visible = False
        End If

        Session("PopESC") = False
        ' Controls added at run time must be re-added on every request, so a visible popup is
        ' rebuilt here. False stops a freshly rebuilt component from receiving the parameter
        ' again.
        If (tbl_popup.Visible) Then
            Me.s_establecerValoresTabla()
            Me.s_mostrarpopup(False)
        End If


    End Sub

    Protected Sub Page_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        pnl_control.EnableViewState = True
    End Sub

    Private Sub s_inicializarControles()

        ' With a title and a control path, the .ascx is loaded from the parent folder; with a
        ' title only, the confirmation is built. s_removerControles keeps Controls(0), so the new
        ' content starts at index 1.
        If (a_str_titulo <> "") And (a_str_control <> "") Then
            Me.s_removerControles()

            ''''''''''''''''''''''
            'CARGAMOS EL CONTROL
            ''''''''''''''''''''
            Dim l_componente As Componente = Me.LoadControl("../" & a_str_control)
            ' The ID equals the path, so s_mostrarpopup can tell whether the component at index 1
            ' is already the requested one.
            l_componente.ID = Me.a_str_control
            l_componente.a_obj_pop = Me
            Me.pnl_control.Controls.Add(l_componente)

            ''''''''''''''''''''
            'Añadimos un evento
            ''''''''''''''''''''
            AddHandler l_componente.aceptar, AddressOf MyBase.OnAceptar
            ' Pressing on the title bar starts a client-side drag of the popup table.
            tr_barratitulo.Attributes("onmousedown") = "javascript:dragStart(event, '" & tbl_popup.ClientID & "')"
            image.Visible = a_bol_mostrarSAMM

        ElseIf (a_str_titulo <> "") Then
            Me.s_removerControles()

            'CARGAMOS EL CONFIRM Y EL TITULO
            Me.s_cargarConfirm()
            lbl_tituloPopup.Text = a_str_titulo
            tr_barratitulo.Attributes("onmousedown") = "javascript:dragStart(event, '" & tbl_popup.ClientID & "')"
            image.Visible = a_bol_mostrarSAMM

        End If

        'FIJAR POSICION
        Me.s_establecerValoresTabla()

        ' Registered only while OnClientClick is still empty. The client variable name is the
        ' ClientID with "." and "/" turned into "_"; for example, "a.b/c" gives pCerradoa_b_c. The
        ' close button and the Esc shortcut both store cerrarPop's result in it, and it starts as
        ' true.
        If bti_cerrar.OnClientClick = "" Then
            bti_cerrar.OnClientClick = "javascript:pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & "=cerrarPop('" & divModal.ClientID & "','" & tbl_popup.ClientID & "','" & hdd_estadoPop.ClientID & "',pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & ");return false;"
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "cp" & Me.ClientID.Replace(".", "_").Replace("/", "_"), "shortcut.add('esc',function() {pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & "=cerrarPop('" & divModal.ClientID & "','" & tbl_popup.ClientID & "','" & hdd_estadoPop.ClientID & "',pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") & ");});", True)
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "cb1" & Me.ClientID.Replace("/", "_").Replace(".", "_"), "var pCerrado" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "=true;", True)
        End If


    End Sub

    Private Sub s_establecerValoresTabla()
        ' Runs only when X is non-empty and all three values pass f_bln_valorEstilo. "120px"
        ' passes, but "10px;color:red" fails on ";" and ":", so none of the styles is applied.
        If (hdd_tbl_posX.Value <> "") AndAlso f_bln_valorEstilo(hdd_tbl_visible.Value) _
            AndAlso f_bln_valorEstilo(hdd_tbl_posX.Value) AndAlso f_bln_valorEstilo(hdd_tbl_posY.Value) Then
            tbl_popup.Style("display") = hdd_tbl_visible.Value
            tbl_popup.Style("left") = hdd_tbl_posX.Value
            tbl_popup.Style("top") = hdd_tbl_posY.Value
        End If
    End Sub

    ''' <summary>
    ''' <para>Indica si el valor sólo contiene caracteres propios de una medida o palabra clave de estilo.</para>
    ''' </summary>
    Private Shared Function f_bln_valorEstilo(ByVal p_str_valor As String) As Boolean
        ' Nothing and the empty string both count as valid, since the loop never runs.
        If p_str_valor Is Nothing Then
            Return True
        End If
        For Each l_chr As Char In p_str_valor
            If Not (Char.IsLetterOrDigit(l_chr) OrElse ".-%# ".IndexOf(l_chr) >= 0) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' <para>Controla el comportamiento del botón de aceptar.</para>
    ''' </summary>
    Public Sub s_cargarConfirm()

        Dim l_btn_aceptar As New controles.BotonImagen()
        Dim e As New EventArgs()

        ' These casts require BotonImagen to derive from ImageButton.
        CType(l_btn_aceptar, Image).ImageUrl = "../../images/botones/aceptar.jpg"
        CType(l_btn_aceptar, ImageButton).CausesValidation = False

        AddHandler l_btn_aceptar.Click, AddressOf OnAceptar

        'Comprobamos que el parámetro se pueda eliminar.
        If (a_str_parametro.Split("|")(0) = "eliminar") Or (a_str_parametro.Split("|")(0) = "eliminarTAB") Then
            Dim l_bln_SePuede As Boolean = True

            'Comprobamos que se puede eliminar.
            If a_str_parametro.Split("|").Length = 4 Then
                ' "eliminar|Delete?|clientes|42" calls f_bln_puedeEliminarse("clientes", 42). With
                ' any count other than four fields, deletion is assumed possible.
                l_bln_SePuede = samm_logica.Aplicacion.f_bln_puedeEliminarse(a_str_parametro.Split("|")(2), CInt(a_str_parametro.Split("|")(3)))
            End If

            'Cargamos el mensaje.
            If l_bln_SePuede = False Then
                Me.pnl_control.Controls.Add(New LiteralControl("<span class='lbl_mensaje'>" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noEliminable") & "</span><br/>"))
            End If
        End If

        ' The message is HTML-encoded before it goes into the markup.
        Me.pnl_control.Controls.Add(New LiteralControl("<br/><span>" & Server.HtmlEncode(a_str_parametro.Split("|")(1)) & "</span><br/><br/>"))
        Me.pnl_control.Controls.Add(l_btn_aceptar)
    End Sub

    ''' <summary>
    ''' <para>Muestra el popup.</para>
    ''' </summary>
    Public Sub s_mostrarpopup(p_bol_carga As Boolean)

        If (a_str_titulo <> "") Then

            ' A count of 2 means the kept first child plus one loaded component. If that
            ' component's ID matches, it is reused and only receives the parameter. The
            ' confirmation adds two or three controls, so it always falls through to a rebuild.
            If (pnl_control.Controls.Count = 2) Then
                If (pnl_control.Controls(1).ID = a_str_control) Then
                    CType(pnl_control.Controls(1), Componente).s_establecerParametro(a_str_parametro)
                Else
                    Me.s_inicializarControles()
                    If (pnl_control.Controls.Count = 2) Then
                        CType(pnl_control.Controls(1), Componente).s_establecerParametro(a_str_parametro)
                    End If
                End If
            Else
                Me.s_inicializarControles()
                If (pnl_control.Controls.Count = 2) Then
                    If (p_bol_carga = True) Then
                        CType(pnl_control.Controls(1), Componente).s_establecerParametro(a_str_parametro)
                    End If
                End If
            End If
            If (Me.a_bol_visible = True) Then
                hdd_estadoPop.Value = 0
                tbl_popup.Visible = True
                Session("PopESC") = False
                divModal.Style("display") = ""

                ' Runs after 10 ms and passes the table, the hidden fields and the panel's client
                ' IDs so ubicarPop can position the popup and write back its state.
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "FocusScript", "window.setTimeout('llamaUbicarPop()', 10);function llamaUbicarPop(){try {pCerrado" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "=false; ubicarPop('" & tbl_popup.ClientID & "','" & hdd_tbl_visible.ClientID & "','" & hdd_tbl_posX.ClientID & "','" & hdd_tbl_posY.ClientID & "','" & pnl_control.ClientID & "','" & a_bol_ocultarScroll & "');} catch (ex) {alert(ex)}}", True)
                ' Refreshes the master page's upp_barra UpdatePanel when it exists.
                If (Not Me.Page.Master.FindControl("upp_barra") Is Nothing) Then
                    CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' <para>Oculta el popup.</para>
    ''' </summary>
    Private Sub s_ocultarpopup()
        ' Setting Visible to False stops rendering, and Page_Load then skips the rebuild.
        tbl_popup.Style("display") = "none"
        divModal.Style("display") = "none"
        tbl_popup.Visible = False
    End Sub

    ''' <summary>
    ''' <para>Permite eliminar los componentes que se cargan en el panel.</para>
    ''' </summary>
    Private Sub s_removerControles()
        ' cont stays 1, so index 1 is removed repeatedly until only Controls(0) is left.
        Dim cont As Integer = 1

        While (cont < pnl_control.Controls.Count)
            pnl_control.Controls.RemoveAt(cont)
        End While

    End Sub

    ''' <summary>
    ''' <para>Elimina los ViewState de los controles.</para>
    ''' </summary>
    Public Overrides Sub s_descargarViewState()
        ' For these three component paths, the panel's view state is switched off.
        If (a_str_control = "doc/pop_aprobarCotizacion.ascx" Or a_str_control = "doc/pop_cerrarot.ascx" _
            Or a_str_control = "doc/pop_cambiarEstado.ascx") Then
            pnl_control.EnableViewState = False
        End If
    End Sub

#End Region
End Class
End Namespace
