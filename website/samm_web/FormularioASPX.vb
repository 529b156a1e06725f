' Base page for the site's forms. When server-side view state is enabled, it stores the serialized
' view state through viewStateSvrMgr and sends only a numeric key in the hidden field
' __VIEWSTATE_INDEX_KEY. That same key identifies the page instance in the session DataTable
' "recordar", whose comentario column records which page has the document comment popup open. On
' load it checks ASPX permissions and forced password change and registers client scripts; on load
' complete it injects redirect and login scripts taken from session values. Shared WebMethods
' answer browser page-method calls, and unhandled errors go to a daily log file and an
' error-reporting web service.
Imports System.Web.UI
Imports samm_logica
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports capadatos
Imports capadatos.samm_datos
Imports System.IO
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Net.Mail
Imports System.Data.Common
Imports samm_logica.samm_notificacion
Imports System.Text
Imports System.Web.HttpServerUtility
Imports website.samm_controles
Imports System.Net
Imports System.Web.Services

Namespace samm_web
''' <summary>
''' Reemplazo para el formulario de la web.
''' </summary>
''' <remarks>Se utiliza para evitar perdida del view state</remarks>
Public Class FormularioASPX
    Inherits System.Web.UI.Page

#Region "ViewState"
    ''' <summary>
    ''' Nombre del campo que almacena el numero de operacion de 
    ''' viewstate
    ''' </summary>
    ''' <remarks></remarks>
    Public Const VIEW_STATE_FIELD_NAME As String = "__VIEWSTATE_INDEX_KEY"
    ''' <summary>
    ''' Its aceptar event is handled by popup_aceptar. Page_Load and s_paginaComentario read
    ''' a_bol_visible and a_str_control to tell whether the comment popup is showing; when it is
    ''' Nothing, the comment flag for the page is cleared.
    ''' </summary>
    Public WithEvents popup As popup

    ''' <summary>
    ''' Constante que indica el nombre del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Const FORM_NAME As String = "form1"

    ''' <summary>
    ''' Constante que indica el nombre del control scriptmanager
    ''' </summary>
    ''' <remarks></remarks>
    Public Const SCRIPTMANAGER_NAME As String = "scm_general"

    ''' <summary>
    ''' Serializador interno del viewState
    ''' </summary>
    ''' <remarks></remarks>
    Private _formatter As LosFormatter = Nothing


#End Region

    ''' <summary>
    ''' Holds the view-state key this page instance posted on its previous request. Page_Load
    ''' compares it with the key in the current post to follow the page in the "recordar" table.
    ''' Because it lives in ViewState, a missing entry converts to 0.
    ''' </summary>
    Protected Property a_int_keyPaginaAnterior As Integer
        Get
            Return Me.ViewState("a_int_keyPaginaAnterior")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_keyPaginaAnterior") = value
        End Set
    End Property

    ''' <summary>
    ''' Wired to the Load event rather than Init, so the permission and password checks run during
    ''' Load. Either check may redirect and end the request.
    ''' </summary>
    Private Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Load
        Call s_validarPermisosASPX()

    End Sub

    ''' <summary>
    ''' The comment-reminder bookkeeping runs only when the current company has reminders enabled.
    ''' It keys everything on the posted view-state key, so it depends on the hidden field that
    ''' SaveViewState registers.
    ''' </summary>
    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim bol_recordarComentario As Boolean
        bol_recordarComentario = Documento.f_bol_usarRecordatorios(web.f_str_empresaActual)
        If (Not Page.IsPostBack) Then
            Call s_registraEnvioCorreos()

            If bol_recordarComentario = True Then
                Call s_paginaComentario(Request.Form(VIEW_STATE_FIELD_NAME))
                Me.a_int_keyPaginaAnterior = Request.Form(VIEW_STATE_FIELD_NAME)
                f_str_desactivarComentario(Request.Form(VIEW_STATE_FIELD_NAME))

            End If
            ' The keep-alive script is only useful when view state lives on the server, because it
            ' is what keeps the stored entry alive between postbacks.
            If web.f_int_viewStateEnServidor > 0 Then
                s_registraScriptViewState()
            End If
        Else
            If bol_recordarComentario = True Then

                ' When the posted key differs from the remembered one, the row is carried over to
                ' the new key. For example, with a remembered key of 41 and a posted key of 42,
                ' the row with pagina=41 becomes pagina=42 and 42 is remembered. If 41 was never
                ' registered, a row for 42 is added instead.
                If Me.a_int_keyPaginaAnterior <> CInt(Request.Form(VIEW_STATE_FIELD_NAME)) Then
                    Call s_reemplazarPagina(Me.a_int_keyPaginaAnterior, Request.Form(VIEW_STATE_FIELD_NAME))
                    Me.a_int_keyPaginaAnterior = Request.Form(VIEW_STATE_FIELD_NAME)
                End If

                If popup IsNot Nothing Then
                    With popup
                        ' Clearing every flag before setting this page's flag means a visible
                        ' comment popup leaves exactly this row marked in the table.
                        If .a_bol_visible And .a_str_control = "/doc/pop_documentocomentario.ascx" Then
                            s_desactivarComentario()
                            Call f_str_activarComentario(Request.Form(VIEW_STATE_FIELD_NAME))
                        End If
                    End With
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' For samm_disposicionPantalla the value sent by the client is ignored and the stored value is
    ''' toggled: "0" becomes "1" and anything else becomes "0". Every other preference is saved as
    ''' given. The session copy "preferencias" is dropped before saving.
    ''' </summary>
    <System.Web.Services.WebMethod>
    Public Shared Sub s_creaPreferencia(ByVal p_str_preferencia As String, ByVal p_str_valor As String)

        ' The toggle reads the stored value rather than the incoming one, so two quick calls flip
        ' the setting twice.
        If p_str_preferencia = "samm_disposicionPantalla" Then
            If web.f_str_leerPreferencia("samm_disposicionPantalla") = "0" Then
                p_str_valor = "1"
            Else
                p_str_valor = "0"
            End If
        End If
        HttpContext.Current.Session("preferencias") = Nothing
        web.s_guardarPreferencia(p_str_preferencia, p_str_valor)
    End Sub

    ''' <summary>
    ''' The input must split on ";::;" into page, filter, criteria and sort column. The user comes
    ''' from the usu argument, not from a fifth part. The stored preference is a list of records,
    ''' each ending with "|" and made of five comma fields: filter, use count, criteria, sort column
    ''' and user.
    ''' </summary>
    <System.Web.Services.WebMethod>
    Public Shared Function s_guardaPreferencia(ByVal p_str_preferencias As String, ByVal usu As String) As String
        'p_str_preferencias consiste en los valores a guardar separados por ;:: p_str_preferencias = nombene de la pagina;::;tipo/nombre filtro;::;orden va asc o desc;::;Columna por orde;::;id usuario
        'p_str_pref    = nombre de la pagina
        'variable_pref = valor de la pagina, cuáles filtros están activos (Tipo/NombreFiltro,cantidadCriterios,claveValor1Criterio1;clavevalor2Criterio2|Tipo/NombreFiltro1,cantidadCriterios,clav;val1;val2)
        Dim _Separador() As String = {";::;"}
        Dim ListaCriteriosOrden() As String
        Dim CadenaCriteriosOrden() As String

        Dim nombre_filtro As String
        Dim listocbCriteriosAdjuntar As String
        Dim ListaColumnaOrden As String
        Dim p_str_pref As String
        Dim variable_pref As String


        ' RemoveEmptyEntries drops empty parts, so an empty criteria shifts the sort column into
        ' index 2. Fewer than four non-empty parts throws IndexOutOfRangeException, which the
        ' browser receives as a failed call.
        nombre_filtro = p_str_preferencias.Split(_Separador, StringSplitOptions.RemoveEmptyEntries)(1)
        listocbCriteriosAdjuntar = p_str_preferencias.Split(_Separador, StringSplitOptions.RemoveEmptyEntries)(2)
        ListaColumnaOrden = p_str_preferencias.Split(_Separador, StringSplitOptions.RemoveEmptyEntries)(3)
        p_str_pref = p_str_preferencias.Split(_Separador, StringSplitOptions.RemoveEmptyEntries)(0)

        variable_pref = web.f_str_leerPreferencia(p_str_pref)

        ' A stored value without any "|" is treated as having no records and is replaced by the
        ' new record alone.
        If variable_pref.IndexOf("|", 0) = -1 Then variable_pref = ""
        ListaCriteriosOrden = {"|"}
        CadenaCriteriosOrden = variable_pref.Split(ListaCriteriosOrden, StringSplitOptions.RemoveEmptyEntries)
        Dim encontrado As Boolean = False
        Dim FormularioOrden As String = ""
        Dim FormularioPref As String = ""

        For i = 0 To CadenaCriteriosOrden.Length - 1
            FormularioOrden = CadenaCriteriosOrden(i)
            'FormularioOrden = Tipo/NombreFiltro1,cantidadCriterios,clav;val1;val2

            If nombre_filtro = FormularioOrden.Split(",")(0) And usu = FormularioOrden.Split(",")(4) Then

                ' A match keeps the stored criteria, adds one to the count and replaces the sort
                ' column. The "+" on the string count is numeric addition. For example,
                ' "f1,2,c,colA,7" with sort colB becomes "f1,3,c,colB,7". Records with fewer than
                ' five comma fields throw.
                FormularioPref = FormularioOrden.Split(",")(0) & "," & (FormularioOrden.Split(",")(1) + 1) & "," & FormularioOrden.Split(",")(2) & "," & ListaColumnaOrden & "," & usu

                ' String.Replace changes every occurrence of the old record text within the whole
                ' preference string, not only the record at position i.
                variable_pref = variable_pref.Replace(FormularioOrden, FormularioPref)
                encontrado = True
            End If
        Next i
        If encontrado = False Then
            ' A filter/user pair not already stored is appended with count 1 and the criteria sent
            ' by the client. For example, "f2" gives "f2,1,crit,colB,7|".
            FormularioPref = nombre_filtro & "," & 1 & "," & listocbCriteriosAdjuntar & "," & ListaColumnaOrden & "," & usu & "|"
            variable_pref = variable_pref + FormularioPref
        End If

        web.s_guardarPreferencia(p_str_pref, variable_pref)
        HttpContext.Current.Session("preferencias") = Nothing
        Dim objPage As FormularioASPX = New FormularioASPX
        ' Returns the sort column so the client can apply the order it just saved.
        Return ListaColumnaOrden
    End Function


    ''' <summary>
    ''' Reemplazo de Page.LoadPageStateFromPersistenceMedium
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function LoadPageStateFromPersistenceMedium() As Object
        ' Load and save test the same setting. A page saved through the server manager is
        ' therefore read back through it, and otherwise ASP.NET's normal hidden-field persistence
        ' is used.
        If web.f_int_viewStateEnServidor > 0 Then
            Return LoadViewState()
        Else
            Return MyBase.LoadPageStateFromPersistenceMedium()
        End If
    End Function

    ''' <summary>
    ''' Reemplazo de Page.SavePageStateToPersistenceMedium
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SavePageStateToPersistenceMedium(viewState As Object)
        If web.f_int_viewStateEnServidor > 0 Then
            SaveViewState(viewState)
        Else
            MyBase.SavePageStateToPersistenceMedium(viewState)
        End If
    End Sub

    ''' <summary>
    ''' Carga el viewstate
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LoadViewState() As Object

        ' Returns Nothing, meaning no saved state, in three cases: the hidden field is absent, its
        ' value is not a valid Int64, or the manager has no string for that key. Only a found
        ' string is deserialized.
        Dim viewstateKey As Long = 0
        Dim viewstateString As String
        Dim fieldValue As Object = Request.Form(VIEW_STATE_FIELD_NAME)

        If (Not fieldValue Is Nothing) Then
            'Convierte la llave guardada en un valor que representa la cadena

            Try
                viewstateKey = Convert.ToInt64(fieldValue)
            Catch
                Return Nothing
            End Try

            'Busca la cadena usando el numero
            viewstateString = viewStateSvrMgr.GetViewStateSvrMgr.GetViewState(viewstateKey)

            If viewstateString Is Nothing Then Return Nothing

            'Deserializa la cadena 

            If _formatter Is Nothing Then
                ' The LosFormatter is created lazily and kept in _formatter, so load and save
                ' within one request share a single instance.
                _formatter = New LosFormatter()
            End If
            Return _formatter.Deserialize(viewstateString)

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Guarda el viewstate estableciendo un valor temporal
    ''' </summary>
    ''' <param name="viewState"></param>
    ''' <remarks></remarks>
    Private Sub SaveViewState(viewState As Object)

        ' Serializes the state into a string, hands it to the server manager, which returns a
        ' numeric key, and registers that key as a hidden field. The key comes back in the next
        ' post, where LoadViewState and Page_Load read it.
        Dim viewstatekey As Long 'llave del viewstate en el object

        'Serializa el viewstate
        Dim buffer As New StringBuilder
        Dim writer As New StringWriter(buffer)

        If _formatter Is Nothing Then
            _formatter = New LosFormatter()
        End If
        Try
            _formatter.Serialize(writer, viewState)
        Catch ex As Exception
            ' The message is written into the response and the exception is rethrown, so
            ' Page_Error still receives it.
            Me.Response.Write("Error serializando viewstate: " + ex.Message)
            Throw
        End Try

        'Almacena el viewstate serializado en el servidor y obtiene la llave
        viewstatekey = viewStateSvrMgr.GetViewStateSvrMgr.SaveViewState(buffer.ToString)

        'Guarda la llave en el request
        Me.ClientScript.RegisterHiddenField(VIEW_STATE_FIELD_NAME, viewstatekey.ToString)

    End Sub

    ''' <summary>
    ''' Called from the browser with a view-state key so the manager can keep that stored entry.
    ''' Nothing is done once the session is reported as expired.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Sub s_mantvs(ByVal pRequestNumber As String)
        If Not web.f_bln_sesionVencida(HttpContext.Current.Session.SessionID) Then
            viewStateSvrMgr.GetViewStateSvrMgr.mantener(pRequestNumber)
        End If
    End Sub

    ''' <summary>
    ''' Returns the calculated ID as text. It returns "" when the ID is 0, when any row in
    ''' "recordar" is flagged with an open comment popup, or when any exception occurs. The
    ''' comparison with 0 converts the string to a number.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function s_calcularID() As String
        Try
            Dim p_int_calcularID As String = ""
            p_int_calcularID = Documento.f_int_calcularID(Nothing, False, "", web.f_int_usuarioActual(), web.f_str_empresaActual(), True).ToString

            If p_int_calcularID = 0 Then
                p_int_calcularID = ""
            Else
                If Not f_bol_popComentarioAbierto() Then
                Else
                    p_int_calcularID = ""
                End If
            End If
            Return p_int_calcularID
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' An input containing "-" is split into parts 0, 1 and 2. Part 1 and part 0 are passed in that
    ''' order to f_dat_fechaLimite, and part 2 is used as the equipment id. For example, "X-Y-5"
    ''' calls f_dat_fechaLimite(Y, X, equipo 5). The result is formatted "dd/MM/yyyy-HH:mm", where
    ''' "/" takes the current culture's date separator. Input without "-" is returned unchanged.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function s_calcularfecha(ByVal p_str_fechaEst As String) As String
        Try
            Dim fechaLimite As Date
            If p_str_fechaEst.Contains("-") Then
                fechaLimite = Documento.f_dat_fechaLimite(p_str_fechaEst.Split("-")(1), p_str_fechaEst.Split("-")(0), New equ_equipo(p_str_fechaEst.Split("-")(2), -1))
                Return fechaLimite.ToString("dd/MM/yyyy-HH:mm")
            Else
                Return p_str_fechaEst
            End If

        Catch ex As Exception
            ' On failure, only part 0 is returned, with its spaces turned into "-".
            If p_str_fechaEst.Contains("-") Then
                Return p_str_fechaEst.Split("-")(0).Replace(" ", "-")
            Else
                Return p_str_fechaEst
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns "nombre|cargo|email" from the first row, "||" when there is no table or no row, and
    ''' the error message followed by "||" on failure. Every reply therefore splits on "|" into at
    ''' least three parts.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function s_cargarSolicitante(p_int_idDocumento As Integer, p_int_subtipoDocumento As Integer, p_int_idUsuario As Integer, p_str_eid As String) As String
        Try

            Dim p_str_retorno As String = "||"
            Dim dt As Data.DataTable = samm_logica.Documento.f_str_cargarSolicitante(p_int_idDocumento, p_int_subtipoDocumento, p_int_idUsuario, p_str_eid)
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    p_str_retorno = dt.Rows(0)("nombre") & "|"
                    p_str_retorno = p_str_retorno & dt.Rows(0)("seg_cargo_cargo") & "|"
                    p_str_retorno = p_str_retorno & dt.Rows(0)("email")
                End If
            End If
            Return p_str_retorno
        Catch ex As Exception
            Return ex.Message & "||"
        End Try
    End Function


    ''' <summary>
    ''' Browser entry point that clears the comment flag for the given page key.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Sub cpComentario(ByVal p_str_pagina As String)

        f_str_desactivarComentario(p_str_pagina)

    End Sub


    <System.Web.Services.WebMethod()>
    Public Shared Sub s_cp()
        'cuando se presiona la tecla esc para cerrar las ventanas prevengo los AutoPostBack security
        HttpContext.Current.Session("PopESC") = True

    End Sub

    ''' <summary>
    ''' Writes a message sent from the browser to the daily log. Exceptions are swallowed so the
    ''' client call never fails because of logging.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Sub s_regError(ByVal p_str_msg As String)
        Dim objPage As FormularioASPX = New FormularioASPX
        Try
            objPage.s_escribirLog(p_str_msg, "")
        Catch ex As Exception

        End Try

    End Sub

    Public Sub s_creaLog(ByVal p_str_msg As String)
        Dim objPage As FormularioASPX = New FormularioASPX
        Try
            objPage.s_escribirLog(p_str_msg, "")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sends the visit emails for the current user and company. A failure is written to the log
    ''' rather than returned to the browser.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Sub s_enviaCorreoVisitas()
        Dim objPage As FormularioASPX = New FormularioASPX
        Try
            Contrato.s_enviarcorreosVisitas(web.f_int_usuarioActual(), web.f_str_empresaActual())
        Catch ex As Exception
            objPage.s_escribirLog(ex, "")
        End Try

    End Sub


    ''' <summary>
    ''' Looks for form1 in the master page, or in the page when there is no master, and then for
    ''' scm_general inside it. When both exist, it enables page methods so the browser can call the
    ''' WebMethods and registers iniciarVisitas() only if the email query returns rows. If either
    ''' control is missing, nothing is registered.
    ''' </summary>
    Private Sub s_registraEnvioCorreos()
        Dim form As HtmlControls.HtmlForm
        If Not Me.Master Is Nothing Then
            form = Me.Master.FindControl(FORM_NAME)
        Else
            form = Me.FindControl(FORM_NAME)
        End If
        If Not form Is Nothing Then
            Dim scr_general As ScriptManager = form.FindControl(SCRIPTMANAGER_NAME)
            If Not scr_general Is Nothing Then
                scr_general.EnablePageMethods = True

                If gen_envioCorreo.f_dttgen_envioCorreos("estrategia>0 and enviocorreo_codigo like '6%' ", "", "1", "01").Rows.Count > 0 Then
                    Dim jt As String = "iniciarVisitas();"

                    ClientScript.RegisterStartupScript(GetType(Page), "visitas", jt, True)
                End If
            End If


        End If


    End Sub


    ''' <summary>
    ''' Registra el script para mantener activo el viewstate. 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_registraScriptViewState()
        ' Uses the same form and script-manager lookup as s_registraEnvioCorreos, then registers
        ' the keep-alive script under the key "mantsamm".
        Dim form As HtmlControls.HtmlForm
        If Not Me.Master Is Nothing Then
            form = Me.Master.FindControl(FORM_NAME)
        Else
            form = Me.FindControl(FORM_NAME)
        End If
        If Not form Is Nothing Then
            Dim scr_general As ScriptManager = form.FindControl(SCRIPTMANAGER_NAME)
            If Not scr_general Is Nothing Then
                scr_general.EnablePageMethods = True
                ClientScript.RegisterStartupScript(GetType(Page), "mantsamm", f_str_scriptMantener(), True)
            End If


        End If
    End Sub

    Private Function f_str_scriptMantener() As String
        ' The client variable viewClientID must match VIEW_STATE_FIELD_NAME, because it is the
        ' same hidden field that SaveViewState registers.
        Return "var msgTimer='';startTimers(); var viewClientID = '__VIEWSTATE_INDEX_KEY'; "
    End Function

    ''' <summary>
    ''' Procedimiento que se lanza cuando se produce un error no controlado en la página
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Page_Error(sender As Object, e As EventArgs) Handles Me.Error
        ' Handles unhandled page errors in order: filter, log to file, report to the ws_samm
        ' service, then redirect. str_errorMail stays empty here, so the log entry has no mail
        ' section.
        Dim appSettingsReader As New System.Configuration.AppSettingsReader
        Dim exc_error As Exception = Server.GetLastError()
        Dim str_errorMail As String = ""


        ' A null error or one with an ignored message is neither logged nor reported, and the user
        ' is not redirected.
        If Not f_bln_registrarError(exc_error) Then Exit Sub

        Call s_escribirLog(exc_error, str_errorMail)

        Try
            Dim objSrv As ws_samm
            objSrv = New ws_samm
            If exc_error.InnerException Is Nothing Then
                objSrv.f_str_registrarError(exc_error.Message, exc_error.GetType.ToString(), exc_error.StackTrace, Aplicacion.f_str_version, web.f_str_licencia(True), web.f_int_usuarioActual)
            Else
                ' When there is an inner exception, its full text is placed before the outer stack
                ' trace in the report.
                objSrv.f_str_registrarError(exc_error.Message, exc_error.GetType.ToString(), exc_error.InnerException.ToString() & vbCrLf & exc_error.StackTrace, Aplicacion.f_str_version, web.f_str_licencia(True), web.f_int_usuarioActual)
            End If


        Catch servExc As Exception
            ' A failure of the reporting service is itself logged, and the redirect in Finally
            ' still runs.
            Call s_escribirLog(servExc, str_errorMail)
        Finally
            'De cualquier manera intenta mandarlo a la pagina de soporte
            If Not IsPostBack Then
                ' The redirect happens only on a first load. ReturnURL is the raw URL cut at "?",
                ' so query parameters are not passed back.
                Response.Redirect(web.f_str_sitioWeb & "/forms/publica/actualizacion.htm?ReturnURL=" & Request.RawUrl.Split("?")(0))
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Determina si un error debe reportar.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_bln_registrarError(ByVal p_exc_error As Exception) As Boolean
        ' Only an exact match of the whole message suppresses reporting. A message that merely
        ' contains one of these texts is still reported.
        Dim ar_str_typeExceptionException() As String = {"El host remoto cerr la conexin. El error de cdigo es 0x80072746.", "Invalid postback or callback argument"}
        Dim bln_return As Boolean = False

        'Valida contra las excepciones conocidas que no se desean reportar
        If p_exc_error Is Nothing Then Return False
        If Array.IndexOf(ar_str_typeExceptionException, p_exc_error.Message) = -1 Then bln_return = True

        Return bln_return
    End Function

    ''' <summary>
    ''' Appends one block per request cookie to the caller's string (ByRef) with its name, Secure
    ''' flag, expiry and indexed subkey names. For example, subkeys x and y give "Values: 0(x) 1(y)
    ''' ". Subkey values are never written.
    ''' </summary>
    Private Sub s_colocarCookies(ByRef p_strCadena As String)

        Dim iCurrentCookie As Integer
        Dim iSubKey As Integer
        Dim objCookie As HttpCookie
        Dim cookies As HttpCookieCollection = HttpContext.Current.Request.Cookies
        Dim sKeys As String()

        sKeys = cookies.AllKeys

        For iCurrentCookie = 0 To sKeys.GetUpperBound(0)

            objCookie = cookies(sKeys(iCurrentCookie))
            p_strCadena = p_strCadena & "Cookie: " & objCookie.Name & " - "
            p_strCadena = p_strCadena & "Secure:" & objCookie.Secure & "- "
            p_strCadena = p_strCadena & "Expires: " & objCookie.Expires & " - "
            p_strCadena = p_strCadena & "Values: "

            Dim subKeys As String() = objCookie.Values.AllKeys

            For iSubKey = 0 To subKeys.GetUpperBound(0)
                p_strCadena = p_strCadena & iSubKey & "(" & subKeys(iSubKey) & ") "
            Next
        Next

    End Sub


    ''' <summary>
    ''' Registra en el log de eventos la cadena que envian
    ''' </summary>
    ''' <param name="p_exc_error"></param>
    ''' <remarks></remarks>
    Private Sub s_escribirLog(ByVal p_exc_error As Exception, ByVal p_str_errorMail As String)
        ' Flattens the exception to its message and stack trace and delegates to the string
        ' overload.
        s_escribirLog(p_exc_error.Message & vbCrLf & p_exc_error.StackTrace, p_str_errorMail)
    End Sub

    ''' <summary>
    ''' Appends an entry to a file named yyyyMMdd.txt for the current day under plantillas/logs. The
    ''' path is resolved relative to the current request, two folders up. Each entry holds the time,
    ''' error, raw URL, user, optional mail note and cookie summary, followed by a blank line.
    ''' </summary>
    Private Sub s_escribirLog(ByVal p_str_error As String, ByVal p_str_errorMail As String)
        Dim fecha As String = Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00")
        Dim strArchivo As String = Server.MapPath("../../plantillas/logs/" & fecha & ".txt")
        Dim strError As String = "s"

        strError = "Hora: " & Now.TimeOfDay.ToString & vbCrLf
        strError = strError & "Error: " & p_str_error & vbCrLf
        strError = strError & "Link: " & HttpContext.Current.Request.RawUrl & vbCrLf
        strError = strError & "Usuario: " & web.f_int_usuarioActual & vbCrLf

        If p_str_errorMail <> "" Then
            strError = strError & "Al enviar mail a soporte Quavavan: " & p_str_errorMail & vbCrLf
        End If

        s_colocarCookies(strError)
        strError = strError & vbCrLf

        Dim sw As StreamWriter = New StreamWriter(strArchivo, True)
        sw.WriteLine(strError)
        sw.Close()

    End Sub


    ''' <summary>
    ''' Returns "" without sending when the site is not configured to send mail. Otherwise it builds
    ''' an HTML message to the support address with the error, link, user (when authenticated),
    ''' source, stack trace, target site and cookies, and returns the text produced by
    ''' Correo.f_str_enviarEMail.
    ''' </summary>
    Private Function f_str_enviarMail(ByVal p_exc_error As Exception) As String

        Dim str_return As String = ""

        'Valida si el sitio esta parametrizado para enviar correos.
        Dim objVal As Correo = New Correo(Aplicacion.f_str_sitioWeb, web.f_str_empresaActual)
        If Not objVal.f_bol_validarEnviodeCorreos Then
            Exit Function
        End If

        'Recupera el parametro de correo para pruebas.
        Dim strCorreoDestino As String = ""
        Dim corDestino As enu_config = enu_config.correoDestinoPanelControl
        strCorreoDestino = Aplicacion.f_str_parametroGeneral(corDestino.ToString, "otros", web.f_str_empresaActual)

        Dim message As MailMessage

        message = New MailMessage
        message.To.Add(Aplicacion.f_str_correoSoporte)
        Dim corInformacion As enu_config = enu_config.correoInformacion
        message.From = (New MailAddress(Aplicacion.f_str_parametroGeneral(corInformacion.ToString, "otros", web.f_str_empresaActual)))
        message.Subject = "Problema en SAMMWEB (" & System.Configuration.ConfigurationManager.AppSettings("licencia") & ")"
        message.IsBodyHtml = True
        message.Body = "<br/><b>Error:</b>" & p_exc_error.Message
        message.Body += "<br/><b>Link:</b> " & Request.RawUrl
        If HttpContext.Current.User.Identity.IsAuthenticated Then
            message.Body += "<br/><br/><b>USUARIO :</b> " & New seg_usuario(web.f_int_usuarioActual, -1).a_str_nombre & "(id " & web.f_int_usuarioActual & ") "
        Else
            message.Body += "<br/><br/>Error a usuario sin autenticar"
        End If
        message.Body += "<br/><b>Source:</b> " & p_exc_error.Source
        message.Body += "<br/><b>StackTrace:</b> " & p_exc_error.StackTrace
        message.Body += "<br/><b>TargetSite:</b> " & p_exc_error.TargetSite.Name

        message.Body += "<br/><b>Cookies:</b> <br/>"

        'COLOCAR COOKIES en el mail
        s_colocarCookies(message.Body)

        Dim objMailer As New Correo(web.f_str_sitioWeb, web.f_str_empresaActual)

        str_return = objMailer.f_str_enviarEMail(message)

        Return str_return

    End Function

    ''' <summary>
    ''' The role string is converted with CType to Integer, so a non-numeric role throws.
    ''' Response.Redirect with one argument ends the current response, so the second check never
    ''' runs after the first redirect.
    ''' </summary>
    Protected Sub s_validarPermisosASPX()
        Dim strRol As String = web.f_str_rolActual
        Dim dttRolPermisos As DataTable = web.f_dtt_permisos
        Dim objSeguridad As Seguridad = New Seguridad(CType(strRol, Integer), dttRolPermisos)
        Dim objUsuario As seg_usuario = New seg_usuario(web.f_int_usuarioActual, web.f_str_empresaActual)
        Dim str_urlPagina As String

        ' The page name is the last path segment up to ".aspx". For example,
        ' "/x/forms/general/usuarios.aspx" gives "usuarios".
        str_urlPagina = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        'VALIDACION DE PERMISOS SOBRE LOS ASPX DE 
        'samm_web\_presentacion\forms que pueden ser accedidos por cualquier usurio 
        If Not objSeguridad.f_bol_permisosASPX(str_urlPagina, web.f_str_empresaActual("gui_funcionalidad")) Then

            'Esta pagina no es accesible por Roles que cumplan con el cargo
            Response.Redirect("../../forms/publica/actualizacion.htm")
        End If

        'validacion del restablecimiento de clave
        If Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0).ToString <> "cambiarclave" Then


            If Aplicacion.f_str_parametroGeneral(enu_config.restaurarClaveSesion.ToString, "seguridad", web.f_str_empresaActual) = "1" And objUsuario.a_bol_cambiarClave Then
                Response.Redirect("../../forms/general/cambiarclave.aspx")
                Exit Sub
            End If

        End If


    End Sub


    ''' <summary>
    ''' Forces a refresh of the master page's upp_detalle and upp_barra UpdatePanels. It requires a
    ''' master page that contains both panels; otherwise Update is called on Nothing.
    ''' </summary>
    Protected Sub s_removerSeleccionGrilla(ByRef griPrincipal As Grilla)
        Dim updDetalle As UpdatePanel
        Dim updBarra As UpdatePanel

        updDetalle = Me.Page.Master.FindControl("upp_detalle")
        updBarra = Me.Page.Master.FindControl("upp_barra")

        updDetalle.Update()
        updBarra.Update()

    End Sub

    ''' <summary>
    ''' The session table "recordar" holds one row per page key, with the columns pagina and
    ''' comentario. This sets comentario to 0 on the first matching row, in place on the session
    ''' object. It always returns "", and an unknown key or missing table changes nothing.
    ''' </summary>
    Public Shared Function f_str_desactivarComentario(ByVal p_int_pagina As Integer) As String
        If System.Web.HttpContext.Current.Session("recordar") IsNot Nothing Then
            Dim dtt_origen As Data.DataTable = DirectCast(System.Web.HttpContext.Current.Session("recordar"), Data.DataTable)

            For Each dr As Data.DataRow In dtt_origen.Rows
                If CInt(dr.Item("pagina")) = p_int_pagina Then
                    dr.Item("comentario") = 0
                    Exit For
                End If
            Next
            dtt_origen = Nothing
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Replaces the session table with a copy that omits every row for the key. The row filter has
    ''' the form "pagina &lt;&gt; '42'".
    ''' </summary>
    <System.Web.Services.WebMethod> _
    Public Shared Sub s_desactivarPagina(ByVal p_int_pagina As Integer)
        If System.Web.HttpContext.Current.Session("recordar") IsNot Nothing Then
            Dim dtv_origen As Data.DataView = New Data.DataView(DirectCast(System.Web.HttpContext.Current.Session("recordar"), Data.DataTable), "pagina <> '" & p_int_pagina & "'", "", Data.DataViewRowState.CurrentRows)
            System.Web.HttpContext.Current.Session("recordar") = dtv_origen.ToTable

        End If

    End Sub

    <WebMethod(EnableSession:=True)>
    Public Shared Function f_str_tokenAPI() As String
        Return web.f_str_tokenAPI()
    End Function

    ''' <summary>
    ''' True when any row in "recordar" has comentario = 1, meaning some page of this session has
    ''' the comment popup open. s_calcularID uses this to withhold the ID.
    ''' </summary>
    Public Shared Function f_bol_popComentarioAbierto() As Boolean
        Dim bol_respuesta As Boolean = False
        Dim dtt_origen As Data.DataTable
        If System.Web.HttpContext.Current.Session("recordar") IsNot Nothing Then
            dtt_origen = DirectCast(System.Web.HttpContext.Current.Session("recordar"), Data.DataTable)

            For Each dr As Data.DataRow In dtt_origen.Rows
                If CInt(dr.Item("comentario")) = 1 Then
                    bol_respuesta = True
                    Exit For
                End If
            Next
            dtt_origen = Nothing
        End If

        Return bol_respuesta
    End Function
    ''' <summary>
    ''' Mirror of f_str_desactivarComentario that sets comentario to 1 on the first matching row.
    ''' Callers clear every flag first with s_desactivarComentario.
    ''' </summary>
    Public Shared Function f_str_activarComentario(ByVal p_int_pagina As Integer) As String
        If System.Web.HttpContext.Current.Session("recordar") IsNot Nothing Then
            Dim dtt_origen As Data.DataTable = DirectCast(System.Web.HttpContext.Current.Session("recordar"), Data.DataTable)

            For Each dr As Data.DataRow In dtt_origen.Rows
                If CInt(dr.Item("pagina")) = p_int_pagina Then
                    dr.Item("comentario") = 1
                    Exit For
                End If
            Next
            dtt_origen = Nothing
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Adds the key if it is new. The final block then decides the flag: a visible comment popup
    ''' leaves only this row marked, and any other state clears this row.
    ''' </summary>
    Public Sub s_paginaComentario(ByVal p_int_pagina As Integer)

        If Not f_bol_registradoPAgina(p_int_pagina) Then
            s_registrarPagina(p_int_pagina)
        Else
            If popup IsNot Nothing Then
                With popup
                    If .a_bol_visible And .a_str_control = "/doc/pop_documentocomentario.ascx" Then
                        s_desactivarComentario()
                        Call f_str_activarComentario(p_int_pagina)
                    End If
                End With
            End If
        End If

        If popup Is Nothing Then
            Call f_str_desactivarComentario(p_int_pagina)
        Else
            With popup
                If .a_bol_visible And .a_str_control = "/doc/pop_documentocomentario.ascx" Then
                    s_desactivarComentario()
                    Call f_str_activarComentario(p_int_pagina)
                Else
                    Call f_str_desactivarComentario(p_int_pagina)
                End If
            End With

        End If
    End Sub
    ''' <summary>
    ''' Linear search of "recordar" for the key. It returns False when the table is missing from the
    ''' session.
    ''' </summary>
    Public Shared Function f_bol_registradoPAgina(ByVal p_int_pagina As Integer) As Boolean
        Dim bol_respuesta As Boolean = False
        If System.Web.HttpContext.Current.Session("recordar") IsNot Nothing Then
            Dim dtt_origen As Data.DataTable = DirectCast(System.Web.HttpContext.Current.Session("recordar"), Data.DataTable)

            For Each dr As Data.DataRow In dtt_origen.Rows
                If CInt(dr.Item("pagina")) = p_int_pagina Then
                    bol_respuesta = True
                    Exit For
                End If
            Next
            dtt_origen = Nothing
        End If

        Return bol_respuesta

    End Function
    ''' <summary>
    ''' Adds a row only when the session table already exists and the key is absent, which prevents
    ''' duplicate rows. The new row starts with comentario 0, and AcceptChanges marks it unchanged.
    ''' This method never creates the table.
    ''' </summary>
    Public Sub s_registrarPagina(ByVal p_int_pagina As Integer)
        If System.Web.HttpContext.Current.Session("recordar") IsNot Nothing Then
            If Not f_bol_registradoPAgina(p_int_pagina) Then
                Dim dtt_origen As Data.DataTable = DirectCast(System.Web.HttpContext.Current.Session("recordar"), Data.DataTable)
                dtt_origen.Rows.Add(dtt_origen.NewRow)

                With dtt_origen.Rows(dtt_origen.Rows.Count - 1)
                    .Item("pagina") = p_int_pagina
                    .Item("comentario") = 0
                End With

                dtt_origen.AcceptChanges()
                dtt_origen = Nothing
            End If
        End If
        System.Web.HttpContext.Current.Session("recordar") = DirectCast(System.Web.HttpContext.Current.Session("recordar"), Data.DataTable)

    End Sub
    ''' <summary>
    ''' Renames the first row that has the old key to the new key, or registers the new key when the
    ''' old one is absent. Without a session table it does nothing.
    ''' </summary>
    Public Sub s_reemplazarPagina(ByVal p_int_indexAnterior As Integer, ByVal p_int_Nuevo As Integer)
        If System.Web.HttpContext.Current.Session("recordar") IsNot Nothing Then
            If f_bol_registradoPAgina(p_int_indexAnterior) Then
                Dim dtt_origen As Data.DataTable = DirectCast(System.Web.HttpContext.Current.Session("recordar"), Data.DataTable)

                For Each dr As Data.DataRow In dtt_origen.Rows
                    If CInt(dr.Item("pagina")) = p_int_indexAnterior Then
                        dr.Item("pagina") = p_int_Nuevo
                        Exit For
                    End If
                Next
                dtt_origen = Nothing
            Else
                Call s_registrarPagina(p_int_Nuevo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the flag on every row. Callers do this before activating a single page so that at
    ''' most one row stays marked.
    ''' </summary>
    Public Shared Sub s_desactivarComentario()
        If System.Web.HttpContext.Current.Session("recordar") IsNot Nothing Then
            Dim dtt_origen As Data.DataTable = DirectCast(System.Web.HttpContext.Current.Session("recordar"), Data.DataTable)

            For Each dr As Data.DataRow In dtt_origen.Rows
                dr.Item("comentario") = 0
            Next
            dtt_origen = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Reads the in-process request, lists every PDF in its "rutaCompresion" folder, and zips them
    ''' into plantillas/temp as "OTS" followed by a yyyyMMddHHmmss timestamp. The request is closed
    ''' with the download link, which stays "" when there are no PDFs. Returns that link, or "" when
    ''' no request is in process.
    ''' </summary>
    <WebMethod()>
    Public Shared Function f_str_comprimirReporteMasivo() As String
        Dim p_str_linkDescarga As String = String.Empty
        Dim p_dts_reporteMasivo As DataSet

        'Traer el estado del reporte
        p_dts_reporteMasivo = f_ds_recuperarEstadoReporteMasivo()

        If p_dts_reporteMasivo IsNot Nothing AndAlso p_dts_reporteMasivo.Tables.Count > 0 Then
            Dim p_str_modelo As String = f_str_obtenerValorParametroReporteMasivo(p_dts_reporteMasivo, "rutaCompresion")
            Dim p_arl_existentes As New ArrayList(Directory.GetFiles(p_str_modelo, "*.pdf"))

            Dim objEmitir As New List(Of String)
            Dim p_zip As New ZipUtil
            Dim p_str_fechaActual As String = Now.ToString("yyyyMMddHHmmss")

            For Each strArchivo As String In p_arl_existentes
                Dim p_fil_archivo As New IO.FileInfo(strArchivo)
                objEmitir.Add(p_fil_archivo.Name)
            Next

            If objEmitir.Count > 0 Then
                p_str_linkDescarga = "../../plantillas/temp/OTS" & p_str_fechaActual & ".zip"
                p_zip.Comprimir(p_arl_existentes.ToArray(GetType(String)), System.Web.HttpContext.Current.Server.MapPath("~/plantillas/temp/OTS" & p_str_fechaActual & ".zip"), False, "plantillas\", objEmitir.ToArray)
            End If

            s_finalizarRegistroReporteMasivo(p_str_linkDescarga)
        End If

        Return p_str_linkDescarga

    End Function

    ''' <summary>
    ''' Returns the "detalleAvance" value with "#" replaced by spaces, or "" when no request is in
    ''' process. On error it returns the inner exception text, or the message when there is none.
    ''' </summary>
    <WebMethod()>
    Public Shared Function f_str_obtenerAvanceReporte() As String
        Try
            Dim p_dts_reporteMasivo As DataSet
            Dim p_str_detalleAvance As String = String.Empty

            'Traer el estado del reporte
            p_dts_reporteMasivo = f_ds_recuperarEstadoReporteMasivo()

            If Not p_dts_reporteMasivo Is Nothing Then
                p_str_detalleAvance = f_str_obtenerValorParametroReporteMasivo(p_dts_reporteMasivo, "detalleAvance")
            End If

            Return p_str_detalleAvance.Replace("#", " ")
        Catch ex As Exception
            Return If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.ToString)
        End Try

    End Function

    ''' <summary>
    ''' True only when f_ds_recuperarEstadoReporteMasivo finds exactly one active, unfinished
    ''' mass-report request for the current user.
    ''' </summary>
    <WebMethod()>
    Public Shared Function f_bol_tieneReporteMasivoenProceso() As Boolean
        Dim p_dts_reporteMasivo As DataSet = f_ds_recuperarEstadoReporteMasivo()
        Return Not p_dts_reporteMasivo Is Nothing
    End Function


    ''' <summary>
    ''' The request row's mensajeRespuesta holds a DataSet as XML, which is read back here. Zero
    ''' rows or more than one row return Nothing.
    ''' </summary>
    Public Shared Function f_ds_recuperarEstadoReporteMasivo() As DataSet
        'Hay registro activo de reporte?
        Dim p_dtt_peticion As DataTable = capadatos.samm_datos.seg_registroPeticion.f_dttseg_registroPeticiones("registroPeticion_codigo ='reporteMasivo' and active=1 and esexitosa=0 and id_usuario=" & web.f_int_usuarioActual, "", "", web.f_str_empresaActual)
        Dim p_ds_reporte As DataSet = Nothing

        If p_dtt_peticion.Rows.Count = 1 Then
            p_ds_reporte = New DataSet

            Dim p_str_peticionActual As String = p_dtt_peticion.Rows(0)("mensajeRespuesta")
            Dim sReader As New IO.StringReader(p_dtt_peticion.Rows(0)("mensajeRespuesta").ToString)
            p_ds_reporte.ReadXml(sReader)
        End If

        Return p_ds_reporte
    End Function

    Public Shared Function f_str_obtenerValorParametroReporteMasivo(ByVal p_ds As DataSet, ByVal p_str_parametro As String) As String
        Dim p_str_return As String = String.Empty
        ' Takes the "valor" of the first row of table "configuracion" whose parametro matches. A
        ' missing table or parameter throws.
        Return p_ds.Tables("configuracion").Select("parametro='" & p_str_parametro & "'")(0).Item("valor")
    End Function

    ''' <summary>
    ''' Stores the link in mensajeRespuesta and sets esExitosa on every matching request. The
    ''' lookups here select only esexitosa=0, so once saved the request is no longer reported as in
    ''' process.
    ''' </summary>
    Private Shared Sub s_finalizarRegistroReporteMasivo(ByVal p_str_linkDescarga As String)
        Dim p_dtt_peticion As DataTable
        Dim p_seg_peticion As seg_registroPeticion

        p_dtt_peticion = capadatos.samm_datos.seg_registroPeticion.f_dttseg_registroPeticiones("registroPeticion_codigo ='reporteMasivo' and active=1 and esexitosa=0 and id_usuario=" & web.f_int_usuarioActual, "", "", web.f_str_empresaActual)

        For Each drw As DataRow In p_dtt_peticion.Rows
            p_seg_peticion = New seg_registroPeticion(Convert.ToInt32(drw("id")), web.f_int_usuarioActual)
            With p_seg_peticion
                .a_str_mensajeRespuesta = p_str_linkDescarga
                .a_bol_esExitosa = True
                .f_strActualizar(Nothing)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Returns the session token, the API URL from appSettings and the user's display name through
    ''' ByRef parameters. It also returns the code of the active format report with the lowest id
    ''' for the given table, whose quotes are doubled in the filter. When no report matches,
    ''' p_str_reporte keeps the caller's value.
    ''' </summary>
    Public Shared Sub s_obtenerConfiguracionReporteMasivo(ByVal p_str_tabla As String, ByRef p_str_token As String, ByRef p_str_urlAPI As String, ByRef p_str_nombreUsuario As String, ByRef p_str_reporte As String)
        Dim objUsuario As seg_usuario = New seg_usuario(web.f_int_usuarioActual, -1)
        Dim p_dtt_reportesMasivos As DataTable = rep_reporte.f_dttrep_reportes("active=1 and  esFormato=1 and cabecera ='" & Replace(p_str_tabla, "'", "''") & "'", "id asc", "reporte_codigo", web.f_str_empresaActual)
        p_str_token = HttpContext.Current.Session("token")
        p_str_urlAPI = System.Configuration.ConfigurationManager.AppSettings("urlAPI")
        p_str_nombreUsuario = objUsuario.a_str_nombre

        If p_dtt_reportesMasivos.Rows.Count > 0 Then
            p_str_reporte = p_dtt_reportesMasivos.Rows(0).Item("reporte_codigo").ToString
        End If
    End Sub

    ''' <summary>
    ''' Same token and API URL as s_obtenerConfiguracionReporteMasivo, but it returns the user's
    ''' login name (a_str_usuario) instead of the display name.
    ''' </summary>
    Public Shared Sub s_obtenerConfiguracionApiBasic(ByRef p_str_token As String, ByRef p_str_urlApi As String, ByRef p_str_nombreUsuario As String)
        Dim objUsuario As seg_usuario = New seg_usuario(web.f_int_usuarioActual, -1)
        p_str_token = HttpContext.Current.Session("token")
        p_str_urlApi = System.Configuration.ConfigurationManager.AppSettings("urlAPI")
        p_str_nombreUsuario = objUsuario.a_str_usuario
    End Sub

    ''' <summary>
    ''' For each in-process request, saves it as not successful with a cancellation text and then
    ''' deactivates it. This takes it out of the active=1 filter used by the other mass-report
    ''' methods.
    ''' </summary>
    Public Sub s_cancelarRegistroReporteMasivo()
        Dim p_dtt_peticion As DataTable
        Dim p_seg_peticion As seg_registroPeticion

        p_dtt_peticion = capadatos.samm_datos.seg_registroPeticion.f_dttseg_registroPeticiones("registroPeticion_codigo ='reporteMasivo' and active=1 and esexitosa=0 and id_usuario=" & web.f_int_usuarioActual, "", "", web.f_str_empresaActual)

        For Each drw As DataRow In p_dtt_peticion.Rows
            p_seg_peticion = New seg_registroPeticion(Convert.ToInt32(drw("id")), web.f_int_usuarioActual)
            With p_seg_peticion

                .a_bol_esExitosa = False
                .a_str_registroPeticion = "Cancelado por usuario actual"
                .f_strActualizar(Nothing)
                .a_bol_active = False
                .f_strActivar(Nothing)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Returns "0" unless both the table and the filter are registered for this session. Otherwise
    ''' it returns the row count for that table and filter.
    ''' </summary>
    <WebMethod(EnableSession:=True, CacheDuration:=0, BufferResponse:=False)>
    Public Shared Function f_str_obtenerCantidadHome(ByVal p_str_tabla As String, ByVal p_str_filtro As String) As String
        Dim str_cantidad As String = "0"
        ' solo la tabla y el filtro que el inicio de esta sesión puso en el bloque (home.ascx.vb los registra)
        If web.f_str_filtroRegistrado(p_str_tabla) = "" OrElse web.f_str_filtroRegistrado(p_str_filtro) = "" Then Return str_cantidad

        Dim dtt_datos As DataTable = Aplicacion.f_dtt_datosXtabla(p_str_tabla, p_str_filtro, "", "01")

        If Not dtt_datos Is Nothing Then
            str_cantidad = dtt_datos.Rows.Count.ToString
        End If

        Return str_cantidad

    End Function

    ''' <summary>
    ''' Builds the grouping by closing the filter's parenthesis inside the filter text. For example,
    ''' field "a,b" and filter "x=1" give "x=1) group by (a),(b", with the select list "a,b,count(a)
    ''' as cantidad". Returns True when a grouped first-column value is missing from p_str_detalle,
    ''' or a listed id is missing from the result. For example, detail "3,5" against values 3, 5 and
    ''' 7 returns True.
    ''' </summary>
    <WebMethod(EnableSession:=True, CacheDuration:=0, BufferResponse:=False)>
    Public Shared Function f_bol_actualizarHome(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_campoAgrupar As String, ByVal p_str_detalle As String) As String
        Dim bln_actualizar As Boolean = False
        ' solo la tabla, el filtro y el campo agrupado que el inicio de esta sesión puso en el bloque (home.ascx.vb los registra)
        If web.f_str_filtroRegistrado(p_str_tabla) = "" OrElse web.f_str_filtroRegistrado(p_str_filtro) = "" OrElse web.f_str_filtroRegistrado(p_str_campoAgrupar) = "" Then Return bln_actualizar
        Dim dtt_datos As DataTable = Aplicacion.f_dtt_datosXtabla(p_str_tabla, p_str_filtro & ") group by (" & IIf(p_str_campoAgrupar.Contains(","), p_str_campoAgrupar.Replace(",", "),("), p_str_campoAgrupar), p_str_campoAgrupar & ",count(" & IIf(p_str_campoAgrupar.Contains(","), p_str_campoAgrupar.Split(",")(0), p_str_campoAgrupar) & ") as cantidad", p_str_campoAgrupar, "01")

        If Not dtt_datos Is Nothing Then
            For Each drdato As DataRow In dtt_datos.Rows
                ' A value absent from the lower-cased detail list makes IndexOf return -1, which
                ' sets bln_actualizar to True and stops the loop.
                bln_actualizar = Not Array.IndexOf(p_str_detalle.ToLower.Split(","), drdato(dtt_datos.Columns(0).ColumnName).ToString.ToLower) <> -1

                If bln_actualizar Then Exit For
            Next

            If Not bln_actualizar Then
                For Each str_idDatos As String In p_str_detalle.Split(",")
                    bln_actualizar = dtt_datos.Select(dtt_datos.Columns(0).ColumnName & "='" & str_idDatos & "'").Length = 0

                    If bln_actualizar Then Exit For
                Next
            End If

        End If

        Return bln_actualizar
    End Function

    ''' <summary>
    ''' Acts only on a confirmed "eliminar". The popup parameter must have at least four "|" fields:
    ''' field 2 is the table name with "_" in place of ".", and field 3 is the id. Intermediate data
    ''' is removed only when that table's eliminarIntermedias is 1.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As System.EventArgs) Handles popup.aceptar

        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim str_tablaEliminar As String = DirectCast(sender, popup).a_str_parametro.Split("|")(2)
                Dim int_idEliminar As Integer = DirectCast(sender, popup).a_str_parametro.Split("|")(3)
                Dim dtt_tablas As DataTable = tablas.f_dtt_tablas(TriState.UseDefault)

                For Each drw As DataRow In dtt_tablas.Rows

                    If drw("tabla").ToString.Replace(".", "_") = str_tablaEliminar Then

                        ' A null eliminarIntermedias or any value other than 1 leaves the
                        ' intermediate data in place.
                        If drw("eliminarIntermedias").ToString = DBNull.Value.ToString OrElse drw("eliminarIntermedias") <> 1 Then

                        Else
                            Aplicacion.s_eliminarDatosDeIntermedias(drw("tabla"), int_idEliminar, web.f_int_usuarioActual, web.f_str_empresaActual(str_tablaEliminar))

                        End If


                        Exit For
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' When reportePredeterminado is set, users whose role is not 1 are sent to that report unless
    ''' they are already on it.
    ''' </summary>
    Private Sub Page_LoadComplete(sender As Object, e As EventArgs) Handles Me.LoadComplete
        Dim str_reporteDefault As String = System.Configuration.ConfigurationManager.AppSettings("reportePredeterminado")
        If Not String.IsNullOrEmpty(str_reporteDefault) Then
            If HttpContext.Current.Request.FilePath.LastIndexOf(str_reporteDefault) = -1 AndAlso web.f_str_rolActual <> 1 Then
                ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "urlDefecto", "location.href ='" & web.f_str_sitioWeb & "/forms/" & str_reporteDefault & "';", True)
            End If
        End If

        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "", "var_poner_bandera=0;", True)

        ' urlMVC, authSite, authREP and authSiteReportes are one-shot scripts: each is cleared
        ' after it is registered, so it runs on only one load. authREP runs only when urlSite and
        ' urlREP differ.
        If Session("urlMVC") IsNot Nothing AndAlso Not String.IsNullOrEmpty(Session("urlMVC")) Then
            ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "mvclogin", Session("urlMVC"), True)
            Session("urlMVC") = Nothing
        End If
        If Session("authSite") IsNot Nothing AndAlso Not String.IsNullOrEmpty(Session("authSite")) Then
            ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "sitelogin", Session("authSite"), True)
            Session("authSite") = Nothing
        End If
        If Session("authREP") IsNot Nothing AndAlso Not String.IsNullOrEmpty(Session("authREP")) Then
            If Session("urlSite") <> Session("urlREP") Then
                ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "replogin", Session("authREP"), True)
            End If
            Session("authREP") = Nothing
        End If

        ' urlSite is not cleared, so the redirect is registered on every load until the current
        ' URL starts with it.
        If Session("urlSite") IsNot Nothing AndAlso Not String.IsNullOrEmpty(Session("urlSite")) Then
            If Not HttpContext.Current.Request.Url.AbsoluteUri.StartsWith(Session("urlSite")) Then
                ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "urlLogin", "location.href ='" & Session("urlSite") & "';", True)
            End If
        End If
        If Not String.IsNullOrEmpty(Session("authSiteReportes")) Then
            ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "authSiteReportes", Session("authSiteReportes"), True)
            Session("authSiteReportes") = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Builds one "Bodega:Cantidad&lt;/br&gt;" line per inventory row of the catalogue item, or ""
    ''' when there are no rows.
    ''' </summary>
    Protected Function f_str_obtenerInventario(ByVal p_int_idCatalogo As Integer) As String

        Dim p_str_detalleInventario As String = String.Empty
        Dim dttInventario As DataTable = cat_catalogo.f_dtt_obtenerInventario(p_int_idCatalogo)

        For Each drw As DataRow In dttInventario.Rows
            p_str_detalleInventario &= drw("Bodega") & ":" & drw("Cantidad") & "</br>"
        Next

        Return p_str_detalleInventario

    End Function

End Class

End Namespace
