' Builds a toolbar of buttons for the current page from functionality records in the database, and
' raises AccionBarra when a postback button is clicked. Binding runs from s_enlazar or Page_Load
' through s_enlazarLimpiar into s_cargarBotonesDesdeBD. That method finds the page's form record
' from the last URL segment, reads its child commands and checks role permissions. It then calls
' s_crearUnBoton for each command, which appends a cell with an image and a link to the first row
' of tblBotones. Every setting lives in ViewState, and the properties should be set before binding
' because buttons are built from their values at that moment.
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web.web
Imports samm_logica
Imports capadatos.samm_datos
Imports samm_logica.Directorio
Imports reportes.samm_logica

Namespace samm_controles
Partial Class controles_barraHerramientas
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Pipe-separated entries of the form "command,params". f_str_parametro returns the text after
    ''' the first comma of the first entry whose command matches. For example
    ''' "archivos,id=5|genFactura,x=1" gives "?id=5" for "archivos" in non-popup mode.
    ''' </summary>
    Public Property a_str_parametrosLink As String
        Get
            Return ViewState("a_str_parametrosLinkBarra")
        End Get
        Set(value As String)
            ViewState("a_str_parametrosLinkBarra") = value
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated command names that are made inactive even when the role allows them.
    ''' f_bol_mostrarControl checks this list before the show list, so a name in both lists is still
    ''' inactive.
    ''' </summary>
    Public Property a_str_ocultarBotonBarra As String
        Get
            Return ViewState("a_str_ocultarBotonBarra")
        End Get
        Set(value As String)
            ViewState("a_str_ocultarBotonBarra") = value
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated command names that stay active even while m_bol_inhabilitarBotones is True,
    ''' as long as the role allows them and they are not in the hide list.
    ''' </summary>
    Public Property a_str_mostrarBotonBarra As String
        Get
            Return ViewState("a_str_mostrarBotonBarra")
        End Get
        Set(value As String)
            ViewState("a_str_mostrarBotonBarra") = value
        End Set
    End Property
    ''' <summary>
    ''' Requested disable-all state. It is copied into m_bol_inhabilitarBotones when buttons are
    ''' built, and a later difference between the two makes s_enlazarLimpiar rebuild the row.
    ''' </summary>
    Public Property a_bln_inhabilitarTodos As Boolean
        Get
            Return ViewState("a_bln_inhabilitarTodos")
        End Get
        Set(value As Boolean)
            ViewState("a_bln_inhabilitarTodos") = value
        End Set
    End Property
    ''' <summary>
    ''' When no value is stored, the ViewState entry is Nothing and converts to 0. A value above 0
    ''' shows doc_estado and is embedded in the firma and PDF URLs and in the flow lookup for
    ''' tooltips.
    ''' </summary>
    Public Property a_int_idDocumento As Integer
        Get
            Return ViewState("a_int_idDocumento")
        End Get
        Set(value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property
    ''' <summary>
    ''' Disable-all state the current buttons were actually built with, kept apart from
    ''' a_bln_inhabilitarTodos so a change in the request can be detected.
    ''' </summary>
    Private Property m_bol_inhabilitarBotones As Boolean
        Get
            Return ViewState("m_bol_inhabilitarBotones")
        End Get
        Set(value As Boolean)
            ViewState("m_bol_inhabilitarBotones") = value
        End Set
    End Property
    ''' <summary>
    ''' Set on every Load and persisted in ViewState; s_enlazar(False) uses it to decide between
    ''' binding now and deferring to Page_Load.
    ''' </summary>
    Private Property m_bol_yaPasoXload As Boolean
        Get
            Return ViewState("m_bol_yaPasoXload")
        End Get
        Set(value As Boolean)
            ViewState("m_bol_yaPasoXload") = value
        End Set
    End Property
    ' Declare the event. (Delegate EventHandler is pre-defined as taking 
    ' an object sender and an EventArgs e parameter.)
    Public Event AccionBarra As EventHandler

    ' implement bubblings
    Protected Overrides Function OnBubbleEvent(source As Object, e As EventArgs) As Boolean
        ' Only CommandEventArgs whose CommandName is "Boton" are handled here and stop bubbling;
        ' any other command keeps travelling up to the page.
        Dim bubbled As Boolean = False
        If TypeOf e Is CommandEventArgs Then
            Dim ce As CommandEventArgs = CType(e, CommandEventArgs)
            Select Case ce.CommandName
                Case "Boton"
                    OnAccionBarra(ce)
                    ' need to bubble this command now
                    ' tell asp.net that you handled it
                    bubbled = True
            End Select
        End If
        Return bubbled
    End Function

    ' this method is optional but regular
    ' in asp.net development
    Protected Overridable Sub OnAccionBarra(e As EventArgs)
        If TypeOf e Is CommandEventArgs Then
            Dim ce As CommandEventArgs = CType(e, CommandEventArgs)
        End If
        ' Handlers receive the original CommandEventArgs, so they can cast it and read
        ' CommandArgument ("command|nombreControl" for image-only buttons, just the command
        ' otherwise).
        RaiseEvent AccionBarra(Me, e)
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Marks that Load has run, so later s_enlazar(False) calls bind immediately instead of
        ' deferring.
        m_bol_yaPasoXload = True
        ' Performs a bind that s_enlazar(False) requested before Load had run.
        If m_bln_enlazarPostback Then
            s_enlazarLimpiar()
        End If
    End Sub
    ''' <summary>
    ''' Dynamically added buttons are not kept across requests, so an empty first row means nothing
    ''' has been built yet in this request and the buttons must be created again.
    ''' </summary>
    Public Sub s_enlazarLimpiar()
        If tblBotones.Rows(0).Controls.Count = 0 Then 'si no ha sido enlazada no existe
            ' On the first GET the row is built fully disabled, with only the show list able to
            ' activate buttons, until a caller forces a rebuild with s_enlazar(True).
            If Not IsPostBack Then
                m_bol_inhabilitarBotones = True
            Else
                m_bol_inhabilitarBotones = a_bln_inhabilitarTodos
            End If
            s_cargarBotonesDesdeBD()
            s_cargarEstadosDocumentos()
        Else
            ' When the row already exists, it is rebuilt only if the disable-all request changed
            ' since it was built.
            If m_bol_inhabilitarBotones <> a_bln_inhabilitarTodos Then
                ' Clearing first avoids duplicate imb_ and lnk_ IDs when the same commands are
                ' created again.
                tblBotones.Rows(0).Controls.Clear()
                m_bol_inhabilitarBotones = a_bln_inhabilitarTodos
                s_cargarBotonesDesdeBD()
                s_cargarEstadosDocumentos()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Plain field, not in ViewState, so a deferred bind request only lasts for the current
    ''' request.
    ''' </summary>
    Private m_bln_enlazarPostback As Boolean = False
    ''' <summary>
    ''' True forces a full rebuild with the current flags. False builds only when needed: at once if
    ''' Load already ran, otherwise at Load.
    ''' </summary>
    Public Sub s_enlazar(Optional p_bln_enlazar As Boolean = True)
        If p_bln_enlazar Then
            tblBotones.Rows(0).Controls.Clear()
            m_bol_inhabilitarBotones = a_bln_inhabilitarTodos
            s_cargarBotonesDesdeBD()
            s_cargarEstadosDocumentos()
            m_bln_enlazarPostback = False
        Else
            If m_bol_yaPasoXload Then
                s_enlazarLimpiar()
            Else
                m_bln_enlazarPostback = True
            End If

        End If
    End Sub
    Public Function f_str_comandosEnlazados() As String
        ' Starts from an empty quoted literal so the IN list used in s_cargarBotonesDesdeBD is
        ' never empty. For example "genA,x=1|archivos,id=2|genB,y" yields "'','genA','genB'".
        Dim p_str_result = "''"
        If a_str_parametrosLink <> "" Then
            For Each comand In a_str_parametrosLink.Split(CType("|", Char()))
                If Left(comand, 3) = "gen" Then
                    p_str_result += ",'" + comand.Split(CType(",", Char()))(0) + "'"
                End If
            Next
        End If
        Return p_str_result
    End Function
    Private Sub s_cargarBotonesDesdeBD()
        ' Takes the last "/" segment of the raw URL, which can still carry a query string. The
        ' empty-name comparison below only matches a bare "empresa.aspx".
        Dim str_nombreControl = Request.RawUrl.Split(CType("/", Char()))(Request.RawUrl.Split(CType("/", Char())).Length - 1)
        If str_nombreControl = "empresa.aspx" Then
            str_nombreControl = "gen_empresa.aspx"
        End If
        ' Finds the form record by page name: the text before ".aspx" with quotes doubled. For
        ' example "doc_documento_factura.aspx?id=3" becomes "doc_documento_factura".
        Dim dtt_funcionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CStr(enu_tipoFuncionalidad.Formulario) & " and nombreControl='" & Split(str_nombreControl, ".aspx", -1, CompareMethod.Text)(0).Replace("'", "''") & "'", "", "", "")
        ' With no form record for the page, the toolbar stays empty.
        If dtt_funcionalidad.Rows.Count > 0 Then
            Dim int_idFuncionalidad = CInt(dtt_funcionalidad.Rows(0)("id"))
            ' Reads the form's child commands of type Funcionalidad or ReporteTecnico, excluding
            ' mail entries. The "orden" sort fixes the left-to-right order of the buttons.
            dtt_funcionalidad = gui_funcionalidad.f_dttgui_funcionalidades("(id_tipofuncionalidad=" & CStr(enu_tipoFuncionalidad.Funcionalidad) & " or id_tipofuncionalidad=" & CStr(enu_tipoFuncionalidad.ReporteTecnico) & ") and id_funcionalidad=" & int_idFuncionalidad & " and nombreComando != 'correo' and urlImagen != 'equ_correo.jpg' and url != '/forms/general/enviarmail.aspx'", "orden", "", "")
            ' On document pages, commands whose name starts with "gen" are kept only when
            ' f_str_comandosEnlazados lists them; all other commands pass the filter unchanged.
            If Split(str_nombreControl, ".aspx", -1, CompareMethod.Text)(0).Contains("doc_documento_") Then
                dtt_funcionalidad = New DataView(dtt_funcionalidad, "nombreComando not like 'gen%' or nombreComando in (" & f_str_comandosEnlazados() & ")", "", DataViewRowState.CurrentRows).ToTable
            End If

            Dim dtt_permisos As DataTable
            ' Administrators get every Funcionalidad row enabled with no permission lookup, and
            ' ReporteTecnico rows are not shown to them.
            If (CDbl(samm_web.web.f_str_rolActual()) = enu_useType.Administrador) Then
                For Each row As DataRow In dtt_funcionalidad.Rows
                    If row("id_tipofuncionalidad") = enu_tipoFuncionalidad.Funcionalidad Then
                        s_crearUnBoton(CStr(row("funcionalidad")), CStr(row("urlImagen")), CStr(row("nombreComando")), CStr(row("url")), CStr(row("targetUrl")), CStr(row("nombreControl")), CStr(row("urlformulario")), True, CStr(row("funcionalidad_codigo")))
                    End If
                Next
            Else
                ' For other roles, existeBtnReporte alternates across runs of ReporteTecnico rows.
                ' For rows F1, R1, R2, F2, the row R1 is skipped and sets the flag; R2 then falls
                ' to the permission check and clears it.
                Dim existeBtn As Boolean = False
                Dim existeBtnReporte As Boolean = False
                dtt_permisos = New samm_logica.Seguridad().f_dtt_permisosBarraHerramientas(CInt(samm_web.web.f_str_rolActual), int_idFuncionalidad)
                For Each row As DataRow In dtt_funcionalidad.Rows
                    If row("id_tipofuncionalidad") = enu_tipoFuncionalidad.ReporteTecnico And existeBtnReporte = False Then
                        existeBtnReporte = True
                    Else
                        existeBtnReporte = False
                        ' A row is enabled only if its id appears as id_funcionalidad in the
                        ' role's permission rows; the first match ends the search.
                        For Each rowPermisos As DataRow In dtt_permisos.Rows
                            If row("id") = rowPermisos("id_funcionalidad") Then
                                s_crearUnBoton(CStr(row("funcionalidad")), CStr(row("urlImagen")), CStr(row("nombreComando")), CStr(row("url")), CStr(row("targetUrl")), CStr(row("nombreControl")), CStr(row("urlformulario")), True, CStr(row("funcionalidad_codigo")))
                                existeBtn = True
                                Exit For
                            End If
                        Next
                        ' Rows without permission are still drawn, but disabled and without a
                        ' report code, so no report id lookup is made for them.
                        If Not existeBtn Then
                            s_crearUnBoton(CStr(row("funcionalidad")), CStr(row("urlImagen")), CStr(row("nombreComando")), CStr(row("url")), CStr(row("targetUrl")), CStr(row("nombreControl")), CStr(row("urlformulario")), False)
                        End If
                        ' Reset so the next row starts its permission check from False.
                        existeBtn = False
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Overload with an empty report code, so s_crearUnBoton skips the report id lookup.
    ''' </summary>
    Private Sub s_crearUnBoton(p_str_texto As String, p_str_urlImagen As String, p_str_commando As String, p_str_urlPagina As String, p_str_target As String, p_str_nombreControl As String, p_str_urlFormulario As String, p_bol_enable As Boolean)
        s_crearUnBoton(p_str_texto, p_str_urlImagen, p_str_commando, p_str_urlPagina, p_str_target, p_str_nombreControl, p_str_urlFormulario, p_bol_enable, "")
    End Sub
    ''' <summary>
    ''' Builds one toolbar cell holding an inner table: the image on the first row and the link on
    ''' the second. With no page URL, it creates postback buttons that raise AccionBarra. With a
    ''' URL, it creates an image with client script and a HyperLink that navigate without the
    ''' toolbar event.
    ''' </summary>
    Private Sub s_crearUnBoton(p_str_texto As String, p_str_urlImagen As String, p_str_commando As String, p_str_urlPagina As String, p_str_target As String, p_str_nombreControl As String, p_str_urlFormulario As String, p_bol_enable As Boolean, p_str_RDLC As String)
        ' Its result selects between hiding inactive buttons through Visible and greying them out
        ' through Enabled, for both the image and the link.
        Dim bol_ocultarBotones = f_bln_ocultarBotones()
        Dim p_bol_mostrarControl As Boolean = True
        Dim p_int_idReporte = 0
        ' A report id above 0 is only needed by the "firmar" command, which then opens a signing
        ' popup.
        If Not p_str_RDLC.Equals("") Then
            p_int_idReporte = RFI.f_int_idReporteXRDL(p_str_RDLC, f_str_empresaActual("rep_reporte"))
        End If

        Dim tbl_externa As New HtmlControls.HtmlTable
        tbl_externa.CellPadding = 0
        tbl_externa.CellSpacing = 0
        tbl_externa.Attributes("class") = "lnk_barraHerramientas"
        Dim tr0 As New HtmlControls.HtmlTableRow
        Dim tr1 As New HtmlControls.HtmlTableRow
        Dim td0 As New HtmlControls.HtmlTableCell
        Dim td1 As New HtmlControls.HtmlTableCell
        Dim td2 As HtmlControls.HtmlTableCell
        ' Page name before ".aspx", JavaScript-encoded so it can sit inside a single-quoted script
        ' argument.
        Dim str_ventana = HttpUtility.JavaScriptStringEncode(Split(Request.RawUrl.Split(CType("/", Char()))(Request.RawUrl.Split(CType("/", Char())).Length - 1), ".aspx", -1, CompareMethod.Binary)(0))
        ' Combines the permission result with the hide list, the show list and the disable-all
        ' flag.
        p_bol_mostrarControl = f_bol_mostrarControl(p_bol_enable, p_str_commando)
        td2 = New HtmlControls.HtmlTableCell
        If p_str_urlPagina = "" Then 'no tiene pagina, solo imagen
            Dim imb As Web.UI.WebControls.ImageButton = New controles.BotonImagen()
            With imb
                .CausesValidation = False
                .ID = "imb_" & p_str_commando
                .CommandName = "Boton"
                ' The control name travels with the command after "|", so handlers of AccionBarra
                ' must split on that character.
                .CommandArgument = p_str_commando & "|" & p_str_nombreControl
                .ToolTip = p_str_texto

                ' The "imb" style is applied only while the image is active, so inactive images
                ' lose the button styling in both modes.
                If bol_ocultarBotones Then
                    .Visible = p_bol_enable And p_bol_mostrarControl
                    If .Visible Then
                        .CssClass = "imb"
                    Else
                        .CssClass = ""
                    End If
                Else
                    .Enabled = p_bol_enable And p_bol_mostrarControl
                    If .Enabled Then
                        .CssClass = "imb"
                    Else
                        .CssClass = ""
                    End If
                End If
                .ImageUrl = "~/images/botones/" & p_str_urlImagen
                .Width = New Unit(38, UnitType.Pixel)
                .Height = New Unit(38, UnitType.Pixel)
            End With
            ' Client script opens the signing popup, and "return false" cancels the postback, so
            ' AccionBarra is not raised for this click.
            If p_str_commando = "firmar" And p_int_idReporte > 0 Then
                imb.OnClientClick = "javascript: popup_ventanaNuevo('" & str_ventana & "','firma',null,null,'&qry=r=" & p_int_idReporte & "|id=" & a_int_idDocumento & "|acep=1');return false;"
            End If
            'Exportar PDF
            If p_str_commando = "descargar_pdf" Then
                ' The PDF button shows only when an active report category named like the
                ' document's subtype code exists. If the document row is missing, visibility stays
                ' as set above and the category id stays 0.
                Dim dtt_subtipo As DataTable = doc_documento.f_dttdoc_documentos("id = '" & a_int_idDocumento & "'", "", "", f_str_empresaActual())
                Dim p_int_id_categoriaDocumento = 0
                If dtt_subtipo.Rows.Count > 0 Then
                    Dim str_subtipoDoc As String = dtt_subtipo.Rows(0).Item("doc_subtipoDocumento_subtipoDocumento_codigo").ToString
                    Dim dtt_catReportes As DataTable = rep_reporte_categoria.f_dttrep_reporte_categorias("reporte_categoria ='" & str_subtipoDoc & "' and active = 1", "", "", f_str_empresaActual())
                    If dtt_catReportes.Rows.Count > 0 Then
                        p_int_id_categoriaDocumento = dtt_catReportes.Rows(0).Item("id").ToString
                        imb.Visible = True
                    Else
                        imb.Visible = False
                    End If
                End If
                ' This script has no "return false", so after the window opens the click still
                ' posts back through the "Boton" command.
                imb.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & p_int_id_categoriaDocumento & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idDocumento & "&exportPDF=1','_blank')"
            End If

            td0.Controls.Add(imb)
            td0.Attributes.Add("class", "tdBoton")
            tr0.Cells.Add(td0)
            tbl_externa.Rows.Add(tr0)
            Dim lnk As Web.UI.WebControls.LinkButton = New Web.UI.WebControls.LinkButton
            With lnk
                ' Inactive links get the "lnk_barraDis" style instead of the normal toolbar style,
                ' whichever of hiding or disabling is in force.
                .CssClass = IIf(p_bol_enable And p_bol_mostrarControl, "lnk_barraHerramientas", "lnk_barraDis")
                .CausesValidation = False
                .ID = "lnk_" & p_str_commando
                .CommandName = "Boton"
                .CommandArgument = p_str_commando & "|" & p_str_nombreControl
                .Text = p_str_texto

                If bol_ocultarBotones Then
                    .Visible = p_bol_enable And p_bol_mostrarControl
                Else
                    .Enabled = p_bol_enable And p_bol_mostrarControl
                End If

            End With
            ' Same signing popup as on the image, so the image and the link behave alike.
            If p_str_commando = "firmar" And p_int_idReporte > 0 Then
                lnk.OnClientClick = "javascript: popup_ventanaNuevo('" & str_ventana & "','firma',null,null,'&qry=r=" & p_int_idReporte & "|id=" & a_int_idDocumento & "|acep=1');return false;"
            End If
            'Exportar PDF
            If p_str_commando = "descargar_pdf" Then
                ' Repeats the document and category lookup for the link, so the image and the link
                ' get the same visibility and URL.
                Dim dtt_subtipo As DataTable = doc_documento.f_dttdoc_documentos("id = '" & a_int_idDocumento & "'", "", "", f_str_empresaActual())
                Dim p_int_id_categoriaDocumento = 0
                If dtt_subtipo.Rows.Count > 0 Then
                    Dim str_subtipoDoc As String = dtt_subtipo.Rows(0).Item("doc_subtipoDocumento_subtipoDocumento_codigo").ToString
                    Dim dtt_catReportes As DataTable = rep_reporte_categoria.f_dttrep_reporte_categorias("reporte_categoria ='" & str_subtipoDoc & "' and active = 1", "", "", f_str_empresaActual())
                    If dtt_catReportes.Rows.Count > 0 Then
                        p_int_id_categoriaDocumento = dtt_catReportes.Rows(0).Item("id").ToString
                        lnk.Visible = True
                    Else
                        lnk.Visible = False
                    End If
                End If
                lnk.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & p_int_id_categoriaDocumento & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idDocumento & "&exportPDF=1','_blank')"
            End If
            td1.Controls.Add(lnk)
            tr1.Cells.Add(td1)
            tbl_externa.Rows.Add(tr1)

            ' The inner table becomes the content of the cell appended to tblBotones at the end of
            ' the method.
            td2.Controls.Add(tbl_externa)
        Else 'con imagen y con pagina web
            ' For "gen" commands on a loaded document, the tooltip lists the flow destinations;
            ' otherwise it is the button text.
            Dim str_tooltip As String = f_str_tiposDocumentosPermitidos(p_str_commando, p_str_texto)
            Dim imb As Web.UI.WebControls.ImageButton = New controles.BotonImagen()
            With imb
                .CausesValidation = False
                .ID = "imb_" & p_str_commando
                .CommandName = "Boton"
                .CommandArgument = p_str_commando
                .ToolTip = str_tooltip
                If bol_ocultarBotones Then
                    .Visible = p_bol_enable And p_bol_mostrarControl
                    If .Visible Then
                        .CssClass = "imb"
                    Else
                        .CssClass = ""
                    End If
                Else
                    .Enabled = p_bol_enable And p_bol_mostrarControl
                    If .Enabled Then
                        .CssClass = "imb"
                    Else
                        .CssClass = ""
                    End If
                End If

                .Width = New Unit(38, UnitType.Pixel)
                .Height = New Unit(38, UnitType.Pixel)
                .ImageUrl = "~/images/botones/" & p_str_urlImagen
                ' Without a form URL the click navigates by script. With one, popup_ventanaNuevo
                ' gets the command's parameters plus the page URL's query string.
                If p_str_urlFormulario = "" Then
                    ' "atributosDocumento" opens a fixed 400x600 window; "externo" controls open
                    ' the URL with token and session parameters in a new window.
                    If p_str_commando = "atributosDocumento" Then
                        .OnClientClick = "javascript:window.open('" & p_str_urlPagina & f_str_parametro(p_str_commando, False) & "','','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,width=400px,height=600px');return false;"
                    ElseIf p_str_nombreControl = "externo" Then
                        .OnClientClick = "javascript:window.open('" & f_str_urlConParametrosAuth(p_str_urlPagina) & "','_new');return false;"
                    ElseIf p_str_commando = "equSIOT" Then
                        ' This command builds its URL on the f_str_sitioApi base, and its
                        ' parameters are appended with any "?" removed.
                        .OnClientClick = "javascript:window.open('" & f_str_sitioApi() & p_str_urlPagina & f_str_parametro(p_str_commando, False).ToString.Replace("?", "") & "');return false;"
                        .PostBackUrl = False
                    ElseIf p_str_commando = "reporteUnificado" Then
                        ' Uses the redirect URL when one is returned; otherwise it falls back to
                        ' the same relative navigation as the default case.
                        Dim p_str_parametros As String = f_str_parametro(p_str_commando, False).TrimStart("?")
                        Dim p_str_urlRedirecTechnicalReport = f_str_redirectTechnicalReport(p_str_parametros)
                        If p_str_urlRedirecTechnicalReport <> "" Then
                            .OnClientClick = "javascript:window.open('" & p_str_urlRedirecTechnicalReport & "','_blank');return false;"
                        Else
                            .OnClientClick = "document.location.href='../.." & p_str_urlPagina & f_str_parametro(p_str_commando, False) & "';return false;"
                        End If
                    Else
                        ' Default: navigates the current window to the page path relative to two
                        ' folders up, plus "?params" when an entry exists.
                        .OnClientClick = "document.location.href='../.." & p_str_urlPagina & f_str_parametro(p_str_commando, False) & "';return false;"
                    End If
                Else
                    .OnClientClick = "popup_ventanaNuevo('" & p_str_urlFormulario & "','' ,'' ,'' ,'&" & f_str_parametrosUrlVentanaNuevo(p_str_commando, True, p_str_urlPagina) & "');return false;"
                End If
            End With
            td0.Controls.Add(imb)
            td0.Attributes.Add("class", "tdBoton")
            tr0.Cells.Add(td0)
            tbl_externa.Rows.Add(tr0)
            ' Becomes True only when a unified-report redirect is used, which forces the link to
            ' open in a new tab.
            Dim bol_pdf As Boolean = False
            Dim lnk As HyperLink = New HyperLink
            With lnk
                .ID = "lnk_" & p_str_commando
                .ToolTip = str_tooltip
                .CssClass = IIf(p_bol_enable And p_bol_mostrarControl, "lnk_barraHerramientas", "lnk_barraDis")
                ' Commands starting with "archivos" show a file count in their text. For example a
                ' URL with "?a=1&tiar=3,4" counts files filtered by "id_tipoArchivo in (3,4)"
                ' under the "archivos" entry, giving "Text (n)".
                If p_str_commando.StartsWith("archivos") Then
                    If p_str_urlPagina.Split(CType("?", Char())).Length > 1 Then
                        For Each parametro In p_str_urlPagina.Split(CType("?", Char()))(1).Split(CType("&", Char()))
                            If parametro.StartsWith("tiar=") Then
                                .Text = p_str_texto & " (" & f_str_contarArchivos("archivos", "id_tipoArchivo in (" & parametro.Replace("tiar=", "") & ")") & ")"
                                Exit For
                            End If
                        Next
                    Else
                        ' Without a query string, the count uses the command's own entry in
                        ' a_str_parametrosLink to find the object id.
                        .Text = p_str_texto & " (" & f_str_contarArchivos(p_str_commando) & ")"
                    End If
                Else
                    .Text = p_str_texto
                End If

                If p_str_urlFormulario = "" Then
                    If p_str_commando = "atributosDocumento" Then
                        .NavigateUrl = "javascript:window.open('" & p_str_urlPagina & f_str_parametro(p_str_commando, False) & "','','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,width=400px,height=600px');"
                    ElseIf p_str_nombreControl = "externo" Then
                        .NavigateUrl = "javascript:window.open('" & f_str_urlConParametrosAuth(p_str_urlPagina) & "','_new');"
                    ElseIf p_str_commando = "reporteUnificado" Then
                        Dim p_str_urlRedirecTechnicalReport = f_str_redirectTechnicalReport(f_str_parametro(p_str_commando, False).TrimStart("?"))
                        If p_str_urlRedirecTechnicalReport <> "" Then
                            ' The redirect URL is used as the link target directly, not wrapped in
                            ' script as on the image.
                            .NavigateUrl = p_str_urlRedirecTechnicalReport
                            bol_pdf = True
                        Else
                            .NavigateUrl = f_str_sitioWeb() & p_str_urlPagina & f_str_parametro(p_str_commando, False)
                        End If
                    Else
                        ' Unlike the image's relative path, the link builds an absolute URL on
                        ' f_str_sitioWeb.
                        .NavigateUrl = f_str_sitioWeb() & p_str_urlPagina & f_str_parametro(p_str_commando, False)
                    End If
                Else
                    .NavigateUrl = "javascript:popup_ventanaNuevo('" & p_str_urlFormulario & "','' ,'' ,'' ,'&" & f_str_parametrosUrlVentanaNuevo(p_str_commando, True, p_str_urlPagina) & "');"
                End If

                ' The target comes from the database row and is overridden below for
                ' unified-report redirects.
                .Target = p_str_target
                If bol_pdf Then
                    .Target = "_blank"
                End If

                If bol_ocultarBotones Then
                    .Visible = p_bol_enable And p_bol_mostrarControl
                Else
                    .Enabled = p_bol_enable And p_bol_mostrarControl
                End If

            End With
            td1.Controls.Add(lnk)
            tr1.Cells.Add(td1)
            tbl_externa.Rows.Add(tr1)
            td2.Controls.Add(tbl_externa)
        End If

        ' Cells are appended in creation order, which follows the "orden" sort of the
        ' functionality query.
        tblBotones.Rows(0).Controls.Add(td2)
    End Sub
    Private Function f_str_urlConParametrosAuth(p_str_url As String) As String
        Dim p_str_parametros As String
        ' The session id is always sent as "p" after the token, so the external page gets both
        ' values.
        p_str_parametros = "p=" & HttpContext.Current.Session.SessionID
        If p_str_url.Contains("{{tokenApi}}") Then
            If p_str_url.Contains("?") Then
                p_str_parametros = "&" & p_str_parametros
            Else
                p_str_parametros = "?" & p_str_parametros
            End If
            Return p_str_url.Replace("{{tokenApi}}", f_str_tokenAPI()) & p_str_parametros
        End If

        Return p_str_url & "?t=" & f_str_tokenAPI() & "&" & p_str_parametros
    End Function

    ' le paso el url de la pagina para q lo coja y filtre los parametros
    Private Function f_str_parametrosUrlVentanaNuevo(p_str_commando As String, p_bol_popup As String, p_str_urlPagina As String) As String
        ' All "archivos..." variants share the single "archivos" entry of a_str_parametrosLink.
        If p_str_commando.StartsWith("archivos") Then
            p_str_commando = "archivos"
        End If
        Dim p_str_res As String
        ' Popup mode returns the raw parameters with no "?", because the caller prefixes "&".
        p_str_res = f_str_parametro(p_str_commando, True)
        ' Appends the page URL's own query string. For example params "id=7" and URL
        ' "/f/a.aspx?tiar=2" give "id=7&tiar=2".
        If p_str_urlPagina.Split(CType("?", Char())).Length > 1 Then
            p_str_res = p_str_res & "&" & p_str_urlPagina.Split(CType("?", Char()))(1)
        End If

        Return p_str_res
    End Function


    ''' <summary>
    ''' Adds a vertical separator image as its own toolbar cell. The image ID is built from the
    ''' functionality name, so each separator needs a distinct name.
    ''' </summary>
    Private Sub s_crearSeparador(p_str_funcionalidad As String)

        Dim tbl_externa As New HtmlControls.HtmlTable
        Dim td2 As New HtmlControls.HtmlTableCell
        tbl_externa.CellPadding = 0
        tbl_externa.CellSpacing = 0
        tbl_externa.Attributes("class") = "lnk_barraHerramientas"
        Dim tr0 As New HtmlControls.HtmlTableRow
        Dim td0 As New HtmlControls.HtmlTableCell
        Dim img As New Web.UI.WebControls.Image
        With img
            .ID = "img_" & p_str_funcionalidad
            .ImageUrl = "~/images/iconos/separadorV.jpg"
            .CssClass = "separador"
        End With
        ' Spans two rows to match the height of the two-row button tables beside it.
        td0.RowSpan = 2
        td0.Controls.Add(img)
        tr0.Cells.Add(td0)
        tbl_externa.Rows.Add(tr0)
        td2.Controls.Add(tbl_externa)

        tblBotones.Rows(0).Controls.Add(td2)
    End Sub

    ''' <summary>
    ''' Returns the parameters of the first entry whose command matches. Any matching entry must
    ''' contain a comma, or Split(...)(1) throws.
    ''' </summary>
    Private Function f_str_parametro(p_str_nombreComando As String, ByVal p_bol_popup As Boolean) As String
        If Not a_str_parametrosLink = "" Then
            For Each comando In a_str_parametrosLink.Split(CType("|", Char()))
                If comando <> "" Then
                    If comando.Split(CType(",", Char()))(0) = p_str_nombreComando Then
                        ' Popup callers get the raw text. Others get it prefixed with "?", except
                        ' "equSIOT", whose caller strips "?" anyway.
                        If p_bol_popup Then
                            Return comando.Split(CType(",", Char()))(1)
                        Else
                            If p_str_nombreComando = "equSIOT" Then
                                Return comando.Split(CType(",", Char()))(1)
                            End If
                            Return "?" & comando.Split(CType(",", Char()))(1)

                        End If
                    End If
                End If
            Next
        End If
        ' Empty result when there are no parameters or no match, so URLs are built with no query
        ' string.
        Return ""
    End Function


    ''' <summary>
    ''' Denied commands are always inactive. Otherwise the hide list, then the show list, then
    ''' disable-all decide. For example with hide "a,b", show "b" and disable-all on, "b" and "c"
    ''' return False and "d" from the show list returns True.
    ''' </summary>
    Private Function f_bol_mostrarControl(ByVal p_bol_enable As Boolean, ByVal p_str_nombreComando As String) As Boolean
        If p_bol_enable Then
            If a_str_ocultarBotonBarra <> "" Then
                For Each comando As String In a_str_ocultarBotonBarra.Split(CType(",", Char()))
                    If comando = p_str_nombreComando Then
                        Return False
                    End If
                Next
            End If
            If a_str_mostrarBotonBarra <> "" Then
                For Each comando As String In a_str_mostrarBotonBarra.Split(CType(",", Char()))
                    If comando = p_str_nombreComando Then
                        Return True
                    End If
                Next
            End If

            If m_bol_inhabilitarBotones Then
                Return False
            End If
            Return True
        End If
        Return False
    End Function

    Private Sub s_cargarEstadosDocumentos()
        ' The document-state control is shown and bound only for a real document id; for 0 it is
        ' hidden.
        If a_int_idDocumento > 0 Then
            doc_estado.Visible = True
            doc_estado.a_int_idDocumento = a_int_idDocumento
            doc_estado.s_enlazarEstados()
        Else
            doc_estado.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Counts files in the folder archivos/&lt;page name before the first dot&gt;/&lt;value after
    ''' the last "=" of the command's parameters&gt;. For example "doc.aspx" with "?id=15" gives
    ''' archivos/doc/15. A missing folder returns 0.
    ''' </summary>
    Public Function f_str_contarArchivosCarpeta(ByVal str_commando As String, p_str_filtro As String) As Integer

        Dim int_cantidadArchivos As Integer = 0
        Dim str_NombreVentana As String = Request.RawUrl.Split(CType("/", Char()))(Request.RawUrl.Split(CType("/", Char())).Length - 1)
        Dim str_params As String = f_str_parametro(str_commando, False)

        Dim strArchivos() As String = Nothing

        If System.IO.Directory.Exists(Server.MapPath("../../archivos/" & str_NombreVentana.Split(CType(".", Char()))(0) & "/" & str_params.Split(CType("=", Char()))(str_params.Split(CType("=", Char())).Length - 1))) Then
            strArchivos = Directory.GetFiles(Server.MapPath("../../archivos/" & str_NombreVentana.Split(CType(".", Char()))(0) & "/" & str_params.Split(CType("=", Char()))(str_params.Split(CType("=", Char())).Length - 1)))
            ' With a filter, a file on disk counts only if a matching file record exists with the
            ' same name; without one, every file counts.
            If Not String.IsNullOrEmpty(p_str_filtro) Then
                If strArchivos.Length > 0 Then
                    Dim dtt_archivos As DataTable = gen_archivo.f_dttgen_archivos("tabla='" & str_NombreVentana.Split(CType(".", Char()))(0).Replace("'", "''") & "' AND idObjeto= '" & str_params.Split(CType("=", Char()))(str_params.Split(CType("=", Char())).Length - 1).Replace("'", "''") & "' AND " & p_str_filtro, "1", "archivo", "01")
                    For Each archivo In strArchivos
                        ' Compares only the file name after the last backslash of the full path
                        ' that Directory.GetFiles returns.
                        If dtt_archivos.Select("archivo = '" & archivo.Split(CType("\", Char()))(archivo.Split(CType("\", Char())).Length - 1).Replace("'", "''") & "'").Length > 0 Then
                            int_cantidadArchivos = int_cantidadArchivos + 1
                        End If
                    Next
                End If
            Else
                int_cantidadArchivos = strArchivos.Length
            End If
        End If
        Return int_cantidadArchivos
    End Function

    Public Function f_str_contarArchivosBD(ByVal str_commando As String, p_str_filtro As String) As Integer
        Dim str_params As String = f_str_parametro(str_commando, False)
        Dim str_NombreVentana As String = Request.RawUrl.Split(CType("/", Char()))(Request.RawUrl.Split(CType("/", Char())).Length - 1)
        ' Counts the file records for this page name and object id, appending the optional filter
        ' with AND. The count comes from the first cell of the first row.
        Dim int_res = gen_archivo.f_dttgen_archivos("tabla='" & str_NombreVentana.Split(CType(".", Char()))(0).Replace("'", "''") & "' AND idObjeto= '" & str_params.Split(CType("=", Char()))(str_params.Split(CType("=", Char())).Length - 1).Replace("'", "''") & "'" & IIf(String.IsNullOrEmpty(p_str_filtro), String.Empty, " AND " + p_str_filtro), "1", "count(id)", "01").Rows(0)(0)
        Return int_res
    End Function

    Public Function f_str_determinarUbicacionArchivos() As String
        ' A "1" value for this configuration row means files live in the database. The row must
        ' exist, or Rows(0) throws.
        Return CStr(gen_config.f_dttgen_configes("modulo = 'general' AND config='arhivosEnBD'", "eid", "id, config,valor", "01").Rows(0)("valor"))
    End Function

    Public Function f_str_contarArchivos(ByVal str_commando As String, Optional ByVal p_str_filtro As String = "") As Integer
        Dim int_cantidadArchivos As Integer = 0
        ' Chooses between counting database records and counting files on disk, passing the same
        ' command and filter to either path.
        If f_str_determinarUbicacionArchivos() = "1" Then
            int_cantidadArchivos = f_str_contarArchivosBD(str_commando, p_str_filtro)
        Else
            int_cantidadArchivos = f_str_contarArchivosCarpeta(str_commando, p_str_filtro)
        End If
        Return int_cantidadArchivos
    End Function


    Private Function f_str_tiposDocumentosPermitidos(p_str_commando As String, p_str_texto As String) As String
        Dim str_resCommando As String = ""
        ' Looks up only for "gen" commands on a loaded document, matching the flow code, source
        ' subtype and source state of that document.
        If p_str_commando.StartsWith("gen") And CInt(a_int_idDocumento) > 0 Then
            Dim obj_documento As New doc_documento(CInt(a_int_idDocumento), 0)
            Dim dtt_documentos As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("flujoDocumento_codigo='" & p_str_commando & "' AND id_subtipoDocumento_origen=" & CInt(obj_documento.a_int_id_subtipoDocumento) & " AND id_estadotipoDocumento_origen=" & CInt(obj_documento.a_int_id_estadoTipoDocumento), "", "id,doc_subtipoDocumento_destino_prefijo as prefijo,doc_subtipoDocumento_destino_subtipoDocumento as subtipo", f_str_empresaActual("doc_flujodocumento"))
            For Each row As DataRow In dtt_documentos.Rows
                ' Joins destinations as "prefijo: subtipo", one per line, with no leading line
                ' break on the first.
                If str_resCommando = "" Then
                    str_resCommando = str_resCommando & (row("prefijo") & ": " & row("subtipo"))
                Else
                    str_resCommando = str_resCommando & (vbNewLine & row("prefijo") & ": " & row("subtipo"))
                End If
            Next
        End If

        ' Falls back to the button text when no flow matched or the command was not a "gen" one.
        If str_resCommando = "" Then
            Return p_str_texto
        Else
            Return str_resCommando
        End If
    End Function

    Private Function f_str_detalleReporteTecnico(p_int_id As Integer) As String
        Dim dtt_res As DataTable
        ' Reads active schedule rows of the technical report sorted by start, with the work
        ' description, document label, start and duration.
        dtt_res = ort_programacion.f_dttort_programaciones("active=1 and id_reportetecnico=" & p_int_id, "desde_fh asc ", "ort_reportetecnico_trabajos as trabajos,doc_documento_ot_prefijo+'-'+cast(doc_documento_ot_documento_numero as varchar(50)) as documento , desde_fh as inicio,  duracion", "")

        ' Returns "documents|work|earliest start|total duration": documents comma-joined, work
        ' taken from the first row. At least one row is required, or Rows(0) throws.
        Return f_str_limpiarUrl(Miscelanea.f_str_campoToComas(dtt_res, "documento", ",") & ("|" & dtt_res.Rows(0)("trabajos")) & ("|" & dtt_res.Compute("min(inicio)", "1=1")) & ("|" & dtt_res.Compute("sum(duracion)", "1=1")))
    End Function


    Private Function f_str_detalleDocumento(p_int_id As Integer) As String
        Dim obj_documento As New doc_documento(p_int_id, -1)
        ' Returns "prefix-number|document|date|closing date" for the document, passed through
        ' f_str_limpiarUrl like the technical report detail.
        Return f_str_limpiarUrl(obj_documento.a_str_prefijo & "-" & obj_documento.a_int_documento_numero & "|" & obj_documento.a_str_documento & "|" & obj_documento.a_dat_fecha_fh & "|" & obj_documento.a_dat_fechaCierre_ff)
    End Function

End Class
End Namespace
