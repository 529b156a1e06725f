' A user control that wraps one text box with a required validator, a length regex validator and a
' server-side length check for rich text, plus an optional help bubble and a clickable grid of
' predefined default texts. Settings are stored in ViewState; setting a_bol_enriquecido or
' a_int_maxLength decides which length validator is active. On the first load, s_cargarTextos
' works out a control name from the page URL. It uses that name to look up a functionality id,
' then binds the default texts stored for this control's ID and that functionality. Clicking a
' grid row posts back and copies the chosen text into the box.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports samcore
Imports website.samm_web.web


Namespace samm_controles
    Public Partial Class controles_general_textoAvanzado
        Inherits System.Web.UI.UserControl

        ''' <summary>
        ''' Kept only for the current request, unlike the ViewState copy, so a_bol_txtnormal must be
        ''' set before CssClass in the same request for CssClass to choose the "Avan" suffix.
        ''' </summary>
        Private t_bol_txt_normal As Boolean

        ''' <summary>
        ''' In rich mode the getter returns the box's content reduced to plain text by
        ''' HtmlSanitizerHelper.ExtractPlainText; otherwise it returns the raw text. The setter
        ''' always writes the raw value.
        ''' </summary>
        Property Texto() As String
            Get
                If a_bol_enriquecido Then
                    Return HtmlSanitizerHelper.ExtractPlainText(Me.txt_texto.Text, True)
                Else
                    Return Me.txt_texto.Text
                End If
            End Get
            Set(value As String)
                Me.txt_texto.Text = value
            End Set
        End Property

        WriteOnly Property TextoBocadillo() As String
            Set(value As String)
                ' An empty string removes the show handlers instead of attaching a bubble with no
                ' text.
                If (value <> "") Then
                    Call s_establecerToolTipAyuda(value)
                Else
                    Call s_quitarToolTipAyuda()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the required validator's Enabled flag directly, so a later
        ''' a_bol_deshabilitar or s_habilitarControles call overrides it.
        ''' </summary>
        Public Property a_bln_obligatorio() As Boolean
            Get
                Return rfv_texto.Enabled
            End Get
            Set(value As Boolean)
                Me.rfv_texto.Enabled = value
            End Set
        End Property

        Public Property a_str_campo() As String
            Get
                Return CType(ViewState("a_str_campo"), String)
            End Get
            Set(value As String)
                ViewState("a_str_campo") = value
            End Set
        End Property

        WriteOnly Property ContenidoEnPOP() As Boolean
            Set(value As Boolean)
                ' Setting True reloads the default texts at once; setting False does nothing.
                If value Then
                    Call s_cargarTextos()
                End If
            End Set
        End Property

        Public Property a_bol_txtnormal() As Boolean
            Get
                Return ViewState("a_bol_txtnormal")
            End Get
            Set(value As Boolean)
                t_bol_txt_normal = value
                ViewState("a_bol_txtnormal") = value
            End Set
        End Property

        Public Property a_str_eid() As String
            Get
                Return CStr(ViewState("a_str_eid"))
            End Get
            Set(value As String)
                ViewState("a_str_eid") = value
            End Set
        End Property

        ''' <summary>
        ''' The stored value is the base class name. For a base of "campo", the box gets "campoAvan"
        ''' when the plain-text flag is set and "campoAvanzado" otherwise.
        ''' </summary>
        Public Property CssClass() As String
            Get
                Return ViewState("CssClass")
            End Get
            Set(value As String)
                ViewState("CssClass") = value
                If t_bol_txt_normal Then
                    txt_texto.CssClass = value & "Avan"
                Else
                    txt_texto.CssClass = value & "Avanzado"
                End If

            End Set
        End Property

        ''' <summary>
        ''' Permite configurar el grupo al que pertenece el control de validación del control textBox
        ''' </summary>
        ''' <value>Devuelve el grupo al que pertenece el control de validación</value>
        ''' <returns>El nombre de grupo al que pertence el control de validación</returns>
        Public Property a_str_grupoValidacion() As String
            Get
                Return rfv_texto.ValidationGroup
            End Get
            Set(value As String)
                ' All three validators share one group, so the getter reads it from rfv_texto
                ' alone.
                rfv_texto.ValidationGroup = value
                rev_texto.ValidationGroup = value
                cvf_maxLength.ValidationGroup = value
            End Set
        End Property

        Public Property a_int_maxLength() As Integer
            Get
                Return Me.txt_texto.MaxLength
            End Get
            Set(value As Integer)
                ' For a value of 200, plain mode builds "^([\S\s]{0,200})$", which accepts up to
                ' 200 characters including line breaks. Rich mode uses cvf_maxLength instead, so
                ' markup does not count toward the limit.
                Me.txt_texto.MaxLength = value
                If Me.a_bol_enriquecido Then
                    Me.cvf_maxLength.Enabled = True
                    Me.rev_texto.Enabled = False
                Else
                    Me.rev_texto.Enabled = True
                    Me.cvf_maxLength.Enabled = False
                    Me.rev_texto.ValidationExpression = "^([\S\s]{0," & value & "})$"
                End If

            End Set
        End Property

        ''' <summary>
        ''' Propiedad que permite  deshabilitar el funcionamiento de los controles
        ''' </summary>
        ''' <value>True o False</value>
        ''' <returns> Boolean</returns>
        Public Property a_bol_deshabilitar As Boolean
            Get
                Return ViewState("a_bol_deshabilitar")
            End Get
            Set(value As Boolean)
                ' Passes the inverse, so True here disables every inner control.
                Call s_habilitarControles(Not value)
                ViewState("a_bol_deshabilitar") = value
            End Set
        End Property
        ''' <summary>
        ''' Permite saber sobre que documento se esta trabajando
        ''' </summary>
        ''' <value>Entero que indica el id del documento sobre el que se esta trabajando</value>
        ''' <returns>Entero</returns>
        Public Property a_int_idDocumento() As Integer
            Get
                ' Unset ViewState converts to 0, which makes s_cargarTextos skip the document-type
                ' filter.
                Return ViewState("a_int_idDocumento")
            End Get
            Set(value As Integer)
                ViewState("a_int_idDocumento") = value
            End Set
        End Property

        Public Property a_bol_enriquecido As Boolean
            Get
                Return ViewState("a_bol_enriquecido")
            End Get
            Set(value As Boolean)
                ViewState("a_bol_enriquecido") = value
                If value Then
                    ' Rich content contains markup, so request validation is turned off for this
                    ' box only. TextoEnriquecido sanitizes the value when it is read back.
                    Me.txt_texto.ValidateRequestMode = UI.ValidateRequestMode.Disabled
                    ' Built from the stored base class, so this replaces any "Avan" or "Avanzado"
                    ' class that CssClass set. Set CssClass first, or the base part will be empty.
                    Me.txt_texto.CssClass = Me.CssClass + " texto-enriquecido "
                    cvf_maxLength.Enabled = True
                    rev_texto.Enabled = False
                Else
                    Me.txt_texto.ValidateRequestMode = UI.ValidateRequestMode.Enabled
                    rev_texto.Enabled = True
                    cvf_maxLength.Enabled = False
                    ' Uses the text box's current MaxLength, which is 0 by default. If
                    ' a_int_maxLength has not been set yet, the pattern allows only empty text
                    ' until that setter rebuilds it.
                    rev_texto.ValidationExpression = "^([\S\s]{0," & Me.a_int_maxLength & "})$"
                End If
            End Set
        End Property


#Region "Procedures"

        Private Sub s_establecerToolTipAyuda(ByVal p_str_ayuda As String)
            ' The help text is JavaScript-encoded so quotes or line breaks in it cannot end the
            ' string literal inside the handler.
            Me.txt_texto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"
            Me.txt_texto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"

            ' Blur or any key press hides the bubble element 'tbl_bocadillo'.
            Me.txt_texto.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            Me.txt_texto.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        End Sub

        Private Sub s_quitarToolTipAyuda()
            ' Only the two show handlers are cleared; the hide handlers set earlier stay on the
            ' box.
            Me.txt_texto.Attributes.Item("onclick") = ""
            Me.txt_texto.Attributes.Item("onfocus") = ""
        End Sub

        ''' <summary>
        ''' Works like s_cargarTextos but uses the fixed control name "doc_documento_ot", places the
        ''' defaults panel absolutely, and calls the client function mostrartexdefOT.
        ''' </summary>
        Public Sub s_cargarTextosOT()
            Dim t_str_nombreControl As String = "doc_documento_ot"

            If t_str_nombreControl = "formNuevo" Then
                If Me.Request.RawUrl.IndexOf("&") = -1 Then
                    t_str_nombreControl = Me.Request.RawUrl.Substring(Me.Request.RawUrl.IndexOf("=") + 1, Me.Request.RawUrl.Length - (Me.Request.RawUrl.IndexOf("=") + 1))
                Else
                    t_str_nombreControl = Me.Request.RawUrl.Substring(Me.Request.RawUrl.IndexOf("=") + 1, Me.Request.RawUrl.IndexOf("&") - (Me.Request.RawUrl.IndexOf("=") + 1))
                End If
            End If


            Dim t_int_idFuncionalidad As Integer = 0
            Me.rev_texto.ErrorMessage = f_str_textoDesdeArchivoRecurso("res_mensajes", "textoLargo")
            Me.cvf_maxLength.ErrorMessage = f_str_textoDesdeArchivoRecurso("res_mensajes", "textoLargo")

            Dim t_dtt_funcionalidades As DataTable
            Dim t_enu_tipo As enu_tipoDocumento
            ' With a known document, the lookup also matches nombreComando to the document type's
            ' enum name, so each document type can have its own default texts.
            If Me.a_int_idDocumento > 0 Then
                Dim t_doc_documento As New doc_documento(Me.a_int_idDocumento, 0)
                t_enu_tipo = t_doc_documento.a_int_id_tipodocumento
                t_dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.Control) & " and nombreControl='" & t_str_nombreControl & "' and nombreComando='" & t_enu_tipo.ToString & "'", "", "", "")

            Else
                t_dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.Control) & " and nombreControl='" & t_str_nombreControl & "'", "", "", "")
            End If
            ' With no match, the functionality id stays 0 and the text query below filters on
            ' functionality 0.
            If t_dtt_funcionalidades.Rows.Count > 0 Then
                t_int_idFuncionalidad = CInt(t_dtt_funcionalidades.Rows(0).Item("id"))
            End If


            Dim t_dtt_campoTextos As DataTable = gui_textoDefecto.f_dttgui_textoDefectos("gui_campotexto_campotexto_codigo='" & Me.ID & "' and gui_campotexto_id_funcionalidad=" & t_int_idFuncionalidad, "", "id,textodefecto", Me.a_str_eid)
            divTextoDefecto.Attributes.Add("style", "z-index: 10;left: 540px;position: absolute;top: 70%;")
            If t_dtt_campoTextos.Rows.Count > 0 Then
                Me.img_textos.Visible = True
                ' The image toggles the defaults panel: a hidden panel is shown through the client
                ' function, and a visible one is hidden.
                Me.img_textos.Attributes.Item("onclick") = "javascript:var x=document.getElementById('" & Me.divTextoDefecto.ClientID & "');" & _
                                                            "if(x.style.display=='none'){mostrartexdefOT(event,x.id);}else{x.style.display='none'}"


                With Me.grvTextoDefecto
                    .DataSource = t_dtt_campoTextos
                    .DataBind()
                End With

                For Each t_gvr_fila As GridViewRow In Me.grvTextoDefecto.Rows
                    t_gvr_fila.Attributes.Item("OnClick") = Me.Page.ClientScript.GetPostBackClientHyperlink(Me.grvTextoDefecto, "Select$" & t_gvr_fila.RowIndex.ToString)

                    t_gvr_fila.Cells(2).CssClass = "invisible"
                Next
            Else
                Me.divTextoDefecto.Visible = False
                Me.img_textos.Visible = False
            End If
        End Sub

        Public Sub s_cargarTextos()

            ' Takes the last path segment up to ".aspx". For example, "/app/forms/doc_alta.aspx"
            ' gives "doc_alta".
            Dim t_str_nombreControl As String = Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0)


            ' Generic forms carry the real name in the query string. The code takes the text after
            ' the first "="; "/formNuevo.aspx?f=ctl&x=1" gives "ctl", and the whole remainder is
            ' used when there is no "&".
            If t_str_nombreControl = "formNuevo" Then
                If Me.Request.RawUrl.IndexOf("&") = -1 Then
                    t_str_nombreControl = Me.Request.RawUrl.Substring(Me.Request.RawUrl.IndexOf("=") + 1, Me.Request.RawUrl.Length - (Me.Request.RawUrl.IndexOf("=") + 1))
                Else
                    t_str_nombreControl = Me.Request.RawUrl.Substring(Me.Request.RawUrl.IndexOf("=") + 1, Me.Request.RawUrl.IndexOf("&") - (Me.Request.RawUrl.IndexOf("=") + 1))
                End If
            End If

            Dim t_int_idFuncionalidad As Integer = 0
            Me.rev_texto.ErrorMessage = f_str_textoDesdeArchivoRecurso("res_mensajes", "textoLargo")
            Me.cvf_maxLength.ErrorMessage = f_str_textoDesdeArchivoRecurso("res_mensajes", "textoLargo")

            Dim t_dtt_funcionalidades As DataTable
            Dim t_enu_tipo As enu_tipoDocumento
            If Me.a_int_idDocumento > 0 Then
                Dim t_doc_documento As New doc_documento(Me.a_int_idDocumento, 0)
                t_enu_tipo = t_doc_documento.a_int_id_tipodocumento
                ' Single quotes in the URL-derived name are doubled so it stays inside the quoted
                ' literal of the filter.
                t_dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.Control) & " and nombreControl='" & t_str_nombreControl.Replace("'", "''") & "' and nombreComando='" & t_enu_tipo.ToString & "'", "", "", "")

            Else
                t_dtt_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.Control) & " and nombreControl='" & t_str_nombreControl.Replace("'", "''") & "'", "", "", "")
            End If
            If t_dtt_funcionalidades.Rows.Count > 0 Then
                ' Only the first matching functionality row is used.
                t_int_idFuncionalidad = CInt(t_dtt_funcionalidades.Rows(0).Item("id"))
            End If


            ' Filters by this control's server ID and the functionality found above, asking for
            ' the id and textodefecto columns. a_str_eid is passed through as the last argument.
            Dim t_dtt_campoTextos As DataTable = gui_textoDefecto.f_dttgui_textoDefectos("gui_campotexto_campotexto_codigo='" & Me.ID & "' and gui_campotexto_id_funcionalidad=" & t_int_idFuncionalidad, "", "id,textodefecto", Me.a_str_eid)
            If t_dtt_campoTextos.Rows.Count > 0 Then
                Me.img_textos.Visible = True
                Me.img_textos.Attributes.Item("onclick") = "javascript:var x=document.getElementById('" & Me.divTextoDefecto.ClientID & "');" & _
                                                            "if(x.style.display=='none'){mostrartexdef(event,x.id);}else{x.style.display='none'}"


                With Me.grvTextoDefecto
                    .DataSource = t_dtt_campoTextos
                    .DataBind()
                End With

                For Each t_gvr_fila As GridViewRow In Me.grvTextoDefecto.Rows
                    ' Each row click posts back as "Select$" plus the row index, which raises
                    ' grvTextoDefecto_SelectedIndexChanging.
                    t_gvr_fila.Attributes.Item("OnClick") = Me.Page.ClientScript.GetPostBackClientHyperlink(Me.grvTextoDefecto, "Select$" & t_gvr_fila.RowIndex.ToString)

                    ' The third cell gets the "invisible" CSS class, so the row is still rendered
                    ' but that cell is styled by that class.
                    t_gvr_fila.Cells(2).CssClass = "invisible"
                Next
            Else
                Me.divTextoDefecto.Visible = False
                Me.img_textos.Visible = False
            End If


        End Sub

        Public Function TextoEnriquecido() As String
            If a_bol_enriquecido Then
                ' Returns the sanitized HTML markup, while Texto returns only the plain text.
                Return HtmlSanitizerHelper.SanitizeInput(txt_texto.Text)
            Else
                Return String.Empty
            End If

        End Function


#End Region

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Only on the first request. On later postbacks the grid keeps its rows through its
            ' own state, so the row-index selection still finds the same rows.
            If Not IsPostBack Then
                Call s_cargarTextos()
            End If
        End Sub

        Protected Sub grvTextoDefecto_SelectedIndexChanging(sender As Object, e As GridViewSelectEventArgs) Handles grvTextoDefecto.SelectedIndexChanging
            Dim t_str_texto As String
            Dim t_obj_textoDefecto As gui_textoDefecto
            ' The row's hidden lbl_id label holds the default text id, which is loaded with -1 as
            ' the second constructor argument. The selected text then replaces whatever the box
            ' held.
            t_obj_textoDefecto = New gui_textoDefecto(CInt(DirectCast(Me.grvTextoDefecto.Rows(e.NewSelectedIndex).FindControl("lbl_id"), Label).Text), -1)

            t_str_texto = t_obj_textoDefecto.a_str_Texto
            Me.txt_texto.Text = t_str_texto

        End Sub

        ''' <summary>
        ''' The parameter is True to enable. Every listed control first follows it; then, when
        ''' enabling, the length validator that does not match the current mode is turned back off.
        ''' </summary>
        Private Sub s_habilitarControles(p_bol_deshabilitar As Boolean)
            Me.txt_texto.Enabled = p_bol_deshabilitar
            Me.img_textos.Enabled = p_bol_deshabilitar
            Me.cvf_maxLength.Enabled = p_bol_deshabilitar
            Me.rev_texto.Enabled = p_bol_deshabilitar
            Me.rfv_texto.Enabled = p_bol_deshabilitar
            Me.grvTextoDefecto.Enabled = p_bol_deshabilitar
            If p_bol_deshabilitar AndAlso Me.a_bol_enriquecido Then
                Me.rev_texto.Enabled = False
            ElseIf p_bol_deshabilitar AndAlso Not Me.a_bol_enriquecido Then
                Me.cvf_maxLength.Enabled = False
            End If
        End Sub

        ''' <summary>
        ''' Compares the plain-text length from Texto with MaxLength, so in rich mode markup is
        ''' ignored. In plain mode IsValid is left at its default, because rev_texto handles the
        ''' length there.
        ''' </summary>
        Protected Sub cvf_validarMaxLength(source As Object, args As ServerValidateEventArgs)
            If Me.a_bol_enriquecido Then
                args.IsValid = Me.Texto.Length <= Me.a_int_maxLength
            End If

        End Sub

    End Class
End Namespace
