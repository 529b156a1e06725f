' Frames one home-page panel with a title, optional search and new links, a colour band and a
' collapsible body. On each load it binds itself and then sets up the client-side behaviour. The
' body is either the generic "hm" control bound to the record id or a user control loaded by name.
' The link URLs are stored as "~" plus the given path, with "[USR]" replaced by the current user
' id. Later visibility and popup decisions read back these resolved URLs.
Imports website.samm_controles
Imports website.samm_web

Namespace samm_componentes
Public Class controles_paginaInicio_marco
    Inherits Componente

    Public Property a_str_nombreControl() As String
        Get
            Return CStr(ViewState("a_str_nombreControl"))
        End Get
        Set(ByVal pc_str_valor As String)
            ViewState("a_str_nombreControl") = pc_str_valor
        End Set
    End Property

    Public Property a_str_titulo() As String
        Get
            Return Me.lbl_titulo.Text
        End Get
        Set(ByVal pc_str_valor As String)
            Me.lbl_titulo.Text = pc_str_valor
        End Set
    End Property

    Public Property a_str_urlBusqueda() As String
        Get
            Return Me.lnkBuscar.NavigateUrl
        End Get
        Set(ByVal pc_str_valor As String)
            ' The getter returns this resolved value. Because of that, an input of "#" reads back
            ' as "~#" and an empty input reads back as "~", and both of those hide the link.
            Me.lnkBuscar.NavigateUrl = "~" & pc_str_valor.Replace("[USR]", f_int_usuarioActual)
        End Set
    End Property

    Public Property a_str_urlNuevo() As String
        Get
            Return Me.lnkNuevo.NavigateUrl
        End Get
        Set(ByVal pc_str_valor As String)
            Me.lnkNuevo.NavigateUrl = "~" & pc_str_valor.Replace("[USR]", f_int_usuarioActual)
        End Set
    End Property
    Public Property a_str_colorModulo() As String
        Get
            Return CStr(ViewState("a_str_colorModulo"))
        End Get
        Set(ByVal pc_str_valor As String)
            ViewState("a_str_colorModulo") = pc_str_valor
        End Set
    End Property
    Public Property a_str_filtro() As String
        Get
            Return CStr(ViewState("a_str_filtro"))
        End Get
        Set(ByVal pc_str_valor As String)
            ViewState("a_str_filtro") = pc_str_valor
        End Set
    End Property
    Public Property a_bol_esGenerico() As Boolean
        Get
            Return CBool(ViewState("a_bol_esGenerico"))
        End Get
        Set(ByVal pc_bol_valor As Boolean)
            ViewState("a_bol_esGenerico") = pc_bol_valor
        End Set
    End Property

    ''' <summary>
    ''' Nothing is bound when no control name is set. The named control is loaded again on every
    ''' call, and since Page_Load calls this method on each request, it is recreated on postbacks
    ''' too.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)

        MyBase.s_enlazar(p_id)

        If Me.a_str_nombreControl <> "" Then
            If a_bol_esGenerico = True Then
                Me.hm.s_enlazar(Me.a_int_idRegistro)
            Else
                Me.hm.Visible = False
                Me.pnl.Controls.Add(Me.LoadControl("~/controles/paginainicio/" & Me.a_str_nombreControl & ".ascx"))
            End If

            Me.lnkBuscar.Visible = Me.a_str_urlBusqueda <> "~#" And Me.a_str_urlBusqueda <> "~"
            Me.lnkNuevo.Visible = Me.a_str_urlNuevo <> "~#" And Me.a_str_urlNuevo <> "~"

            Me.s_colorFondo()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the colour stored as nombreControl on a gui_funcionalidad row with id_funcionalidad
    ''' 0 whose command name equals a_str_colorModulo, with quotes doubled inside the filter. If no
    ''' row matches, gray is used.
    ''' </summary>
    Public Sub s_colorFondo()
        Dim a_dtt_Datos As DataTable
        a_dtt_Datos = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_funcionalidad=0 and nombrecomando='" & Replace(Me.a_str_colorModulo, "'", "''") & "'", "", "top 1 nombreControl", f_str_empresaActual("gui_funcionalidad"))
        If a_dtt_Datos.Rows.Count = 0 Then
            Me.tbl_colorFondo.Style("background-color") = "gray"
        Else
            Me.tbl_colorFondo.Style("background-color") = a_dtt_Datos.Rows(0).Item("nombreControl")
        End If
    End Sub

    Public Sub s_inicializarControles()
        ' The inline script toggles the body panel between shown and hidden. It swaps the icon to
        ' bt_minimizara.png when shown and to bt_minimizarb.png when hidden, then returns false to
        ' cancel the postback.
        Me.imgMinimizar.Attributes("onclick") = "javascript:var img;var a=document.getElementById('" & Me.pnl.ClientID & "').style.display;if(a==''){a='none';img='b';}else{a='';img='a';}document.getElementById('" & Me.pnl.ClientID & "').style.display=a;document.getElementById('" & Me.imgMinimizar.ClientID & "').src='../../images/home/bt_minimizar'+img+'.png';return false;"

        Dim a_str_url As String
        a_str_url = Me.a_str_urlNuevo

        ' Takes everything after "nc=" to the end of the URL. For example,
        ' "~/f.aspx?nc=doc_documento_ot" gives "doc_documento_ot". Any parameters that follow
        ' would be kept in the result and would then fail the match below.
        If a_str_url.IndexOf("nc=") >= 0 Then
            a_str_url = a_str_url.Substring(a_str_url.IndexOf("nc=") + 3, a_str_url.Length - (a_str_url.IndexOf("nc=") + 3))
        Else
            a_str_url = ""
        End If

        If a_str_url = "doc_documento_solicitud" Or a_str_url = "doc_documento_ot" Or a_str_url = "doc_documento_cotizacion" Then
            ' For these three document types, the link opens a client popup instead of navigating.
            Me.lnkNuevo.Attributes("onclick") = "popup_ventanaNuevo('" & a_str_url & "','','','','');return false;"

        End If

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.s_enlazar(a_int_idRegistro)
        Me.s_inicializarControles()
    End Sub
End Class
End Namespace
