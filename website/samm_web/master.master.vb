' Shared page frame for the site's forms. On init it sets the thread culture from company
' parameters, colours the module banner cells on the first request, and adds the common scripts
' and stylesheets with a version query string. On load it either sends an expired session to
' logout or pushes back the session's closing time. Helper members build the page title from
' resource files and register client scripts. Empty popup-field hooks are left for derived classes
' to override.
Imports capadatos.samm_datos
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Security.Principal
Imports System.Threading
Imports System.Globalization
Imports samm_logica.Aplicacion
Imports samm_logica.enu_config
Imports capadatos.samm_datos.gui_funcionalidad

Namespace samm_web
Public Class MasterPage
    Inherits System.Web.UI.MasterPage

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Runs first so that number and date formatting for the rest of the request follows the
        ' company settings.
        s_inicializarCultura()

        f_str_sitioWeb = web.f_str_sitioWeb
        ' The banner colour is set up only on the first request, not on postbacks.
        If Not Me.IsPostBack Then
            s_colorModulo()
        End If

        ' Appending the version value changes each URL whenever that value changes, so browsers
        ' load the new file instead of a cached copy.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "general", "../../js/interfaz/general.js?" + f_str_version())

        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "tablaPop", "../../js/interfaz/movertabla.js?" + f_str_version())

        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "forms", "../../js/interfaz/formularios.js?" + f_str_version())

        s_addCSS()
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "", " var var_poner_bandera=0;", True)

    End Sub

    Private Sub s_addCSS()
        Dim w As New web()

        Page.Header.Controls.Add(New LiteralControl("<link href='../../css/samm/colores.css?" + w.strVersion() + "' type='text/css' rel='Stylesheet' />"))
        Page.Header.Controls.Add(New LiteralControl("<link href='../../css/samm/general.css?" + w.strVersion() + "' type='text/css' rel='Stylesheet' />"))
    End Sub

    'funcion que devuelve el titulo de la pagina que se esta cargando
    Function f_str_titulo() As String
        Dim s_rm_etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas", System.Reflection.Assembly.Load("App_GlobalResources"))
        If Me.Page.Title = "" Then
            Dim s_rm = New System.Resources.ResourceManager("Resources.res_tituloPagina", System.Reflection.Assembly.Load("App_GlobalResources"))
            ' For the path "/app/forms/ventas/pedido.aspx", the split gives "", "app", "forms",
            ' "ventas", "pedido", and the resource key becomes "forms_pedido".
            Dim s_titulo As String = Me.Request.Url.AbsolutePath.Split(".")(0)
            s_titulo = s_titulo.Split("/")(s_titulo.Split("/").Length - 3) + "_" + s_titulo.Split("/")(s_titulo.Split("/").Length - 1)

            s_titulo = s_rm.GetString(s_titulo)
            ' GetString returns Nothing for a missing key, and in Visual Basic Nothing equals "",
            ' so this branch also covers keys that are absent.
            If s_titulo = "" Then
                s_titulo = Me.Request.Url.AbsolutePath.Split(".")(0)
                ' This is the fallback key with the parent folder added; the same path gives
                ' "forms_ventas_pedido".
                s_titulo = s_titulo.Split("/")(s_titulo.Split("/").Length - 3) + "_" + s_titulo.Split("/")(s_titulo.Split("/").Length - 2) + "_" + s_titulo.Split("/")(s_titulo.Split("/").Length - 1)
                s_titulo = s_rm.GetString(s_titulo)
            End If

            Return s_titulo + "-" + s_rm_etiquetas.GetString("tituloPagina")

        End If
        ' A title set by the page itself is kept and gets the same site label suffix.
        Return Me.Page.Title + "-" + s_rm_etiquetas.GetString("tituloPagina")

    End Function

    Sub s_colorModulo()
        ' Substring(1) drops the leading "~" of the app-relative path, so "~/forms/x.aspx" is
        ' looked up as "/forms/x.aspx".
        Dim s_color As String = f_str_colorModulo(Me.Page.AppRelativeVirtualPath.Substring(1))

        If s_color = "" Then
            s_color = "#aaaaaa"
        End If

        ' Each cell is coloured only if the layout contains it, so pages lacking some of these
        ' cells still load.
        If Me.FindControl("td_franjaModulo") IsNot Nothing Then
            DirectCast(Me.FindControl("td_franjaModulo"), HtmlTableCell).Style.Item("background-color") = s_color
        End If
        If Me.FindControl("td_fondoizq") IsNot Nothing Then
            DirectCast(Me.FindControl("td_fondoizq"), HtmlTableCell).Style.Item("background-color") = s_color
        End If
        If Me.FindControl("td_fondoder") IsNot Nothing Then
            DirectCast(Me.FindControl("td_fondoder"), HtmlTableCell).Style.Item("background-color") = s_color
        End If
        If Me.FindControl("td_fondocen") IsNot Nothing Then
            DirectCast(Me.FindControl("td_fondocen"), HtmlTableCell).Style.Item("background-color") = s_color
        End If

        If Me.FindControl("td_franjaancha") IsNot Nothing Then
            DirectCast(Me.FindControl("td_franjaancha"), HtmlTableCell).Style.Item("background-color") = s_color
        End If
    End Sub

    Sub s_inicializaVarsJS()
        ' Client scripts prefix ids with the placeholder's client id plus an underscore to reach
        ' controls inside the content area.
        s_aplicarScript(Me, "a_str_contenedor='" & Me.FindControl("cph_general").ClientID & "_'")
    End Sub

    Sub s_inicializarCultura()


        ' A new culture is built from the current UI culture name, so changing its formats does
        ' not alter a shared culture object.
        Dim s_culturaDefault As New System.Globalization.CultureInfo(Threading.Thread.CurrentThread.CurrentUICulture.Name, True)

        'DECIMALES
        Dim str_dec_precios As String = f_str_parametroGeneral("decimalesPrecios", "general", web.f_str_empresaActual())
        Dim str_dec_flotantes = f_str_parametroGeneral("decimalesFloat", "general", web.f_str_empresaActual())
        ' A missing or non-numeric parameter leaves the culture's default decimal digits in place.
        If IsNumeric(str_dec_precios) Then
            s_culturaDefault.NumberFormat.CurrencyDecimalDigits = str_dec_precios
        End If
        If IsNumeric(str_dec_flotantes) Then
            s_culturaDefault.NumberFormat.NumberDecimalDigits = str_dec_flotantes
        End If

        s_culturaDefault.DateTimeFormat.FullDateTimePattern = "dd/MM/yyyy HH:mm"
        s_culturaDefault.DateTimeFormat.LongDatePattern = "dd/MM/yyyy"
        ' Una fecha vacía se lee "01/01/0001 00:00" solo con el día en dos cifras; la fecha corta es-CO de Mono es "d/MM/yyyy".
        s_culturaDefault.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        s_culturaDefault.DateTimeFormat.LongTimePattern = "HH:mm"
        ' Only the formatting culture is replaced; the UI culture used for resource lookup stays
        ' as it was.
        Threading.Thread.CurrentThread.CurrentCulture = s_culturaDefault


    End Sub

    Sub s_aplicarScript(ByVal sender As Object, ByVal p_str_script As String, Optional p_bln_alFinal As Boolean = False)
        ' False registers the script near the top of the form, before its controls; true registers
        ' it to run at the end of the form.
        If Not p_bln_alFinal Then
            ' The key is the first five characters of the trimmed script, so the script must be at
            ' least five characters long. A second script with the same opening on the same type
            ' is not registered again.
            ScriptManager.RegisterClientScriptBlock(sender, sender.GetType, p_str_script.Trim.Substring(0, 5), p_str_script & ";", True)
        Else
            ScriptManager.RegisterStartupScript(sender, sender.GetType, p_str_script.Trim.Substring(0, 5), p_str_script & ";", True)
        End If
    End Sub

    ''' <summary>
    ''' Empty defaults for derived master pages to override with their popup hidden field.
    ''' </summary>
    Overridable Function s_clientHiddenPOPUP() As String
        Return ""
    End Function
    Overridable Function f_hdd_HiddenPOPUP() As String
        Return ""
    End Function

    Overridable Sub s_establecerHiddenPOPUP(p_str_value As String)

    End Sub

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        s_validarEstadoSesion()
    End Sub

    Sub s_validarEstadoSesion()
        If web.f_bln_sesionVencida(Me.Session.SessionID) = True Then
            ' Passes m=1 and this request's URL-encoded raw URL to the logout page.
            ' Response.Redirect ends the request, so no further processing of it runs.
            Me.Response.Redirect("~/forms/publica/logout.aspx?m=1&url=" + HttpUtility.UrlEncode(Me.Request.RawUrl))
        Else
            s_mantenerSesion()
        End If
    End Sub

    Sub s_mantenerSesion()
        If System.Web.HttpContext.Current.User.Identity.IsAuthenticated = True Then
            ' The forms ticket's UserData must hold an integer, or CInt fails; it is passed with
            ' the current user id.
            Dim seg_session = New capadatos.samm_datos.seg_sesion(CInt(CType(System.Web.HttpContext.Current.User.Identity, FormsIdentity).Ticket.UserData), f_int_usuarioActual)
            seg_session.f_strActualizar()
            ' The parameter key joins the request's "e" value with the parameter name, so e=3
            ' reads "3_numMinCierreSesion" from the seguridad section.
            Dim int_minCierreSesion = f_str_parametroGeneral(CStr(Request.Params("e")) & "_" & CStr(Enu_parametros.numMinCierreSesion.ToString), Enu_configurador.seguridad.ToString)

            ' The closing time is reset on every authenticated request, so it stays that many
            ' minutes after the latest request; the parameter must convert to a number.
            Me.Session("samm_horaCierreSesion") = Now.AddMinutes(int_minCierreSesion)
        End If
    End Sub

End Class
End Namespace
