' A web user control that edits report field records (rep_campoReporte), with search as a second
' mode. On first load it fills captions from resources, s_enlazar loads a record by id, and the
' form state (co, bu, ed or dp) sets the CSS classes on every input. The save button either writes
' the record through the data layer or builds a filter string, then raises OnActualizaGrilla so
' the grid can react. The selected id, the uid, the form state and m_bol_registroEditable are
' shared by loading, saving and state changes. A checkbox turns the client-side help balloons on
' and off.
Imports website.samm_web
Imports System.Data.Common
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports samm_logica
Imports Microsoft.Practices.EnterpriseLibrary.Security.Cryptography
Imports website.samm_controles
Imports samm_global.cls_propiedades

Namespace samm_componentes
Partial Class controles_seg_rep_campoReporte
    Inherits formularioASCX

    ''' <summary>
    ''' Set in s_enlazar from f_bol_registroEditable for the bound record's uid. It decides whether
    ''' the lookups get ids (True) or only display text (False), and a False value always leaves the
    ''' form in state co.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Propiedades"

#End Region


#Region "Eventos"

    ''' <summary>
    ''' Captions are set only on the first request and then kept across postbacks by view state, so
    ''' resetting them on postback isn't needed.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' What the button does depends on the form state: in ed or dp it saves, in bu it sends the
    ''' search filter to the grid, and in any other state, such as co, the click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.ed Or _
              a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.dp Then
            'Obliga a cumplirse el código que llama a servidor para validar la información
            'antes de dar guardar
            s_guardarFormulario()
            ' This runs only if s_guardarFormulario returns normally. A save error is thrown as an
            ' exception, so the grid is not notified. The command name "guardarRegistro" with an
            ' empty argument lets the grid tell a save apart from a search.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' After a save the master page's upp_barra UpdatePanel is refreshed explicitly. If the
            ' master has no control with that id, the call fails on a null reference.
            DirectCast(Me.Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.bu Then
            ' The command argument is the condition string from f_str_obtenerFiltro, not the raw
            ' field values.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Each postback of the checkbox attaches or clears the balloon handlers on every input.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Sets only captions and the validation summary header, never values, so calling it again
    ''' keeps what the user typed.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_campoReporte.Text = Resources.res_metadata.rep_camporeporte_camporeporte
        lbl_campoReporte_codigo.Text = Resources.res_metadata.rep_camporeporte_camporeporte_codigo
        lbl_id_reporte.Text = Resources.res_metadata.rep_camporeporte_id_reporte
        lbl_id_tipoCampoReporte.Text = Resources.res_metadata.rep_camporeporte_id_tipocamporeporte
        lbl_tabla.Text = Resources.res_metadata.rep_camporeporte_tabla
        lbl_valorDefecto.Text = Resources.res_metadata.rep_camporeporte_valordefecto
        lbl_esParametro.Text = Resources.res_metadata.rep_camporeporte_esparametro
        lbl_esSerie.Text = Resources.res_metadata.rep_camporeporte_esserie
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base handling runs first. Then each state gives every input a CSS class with its own
    ''' suffix: "_blo" for co, "_bus" for bu, and plain names for ed and dp. Any other state leaves
    ''' the classes as they were.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.co Then
            s_ocultarControlesBusqueda()

            txt_campoReporte.CssClass = "txt_formulario_blo"
            txt_campoReporte_codigo.CssClass = "txt_formulario_blo"
            bus_reporte.CssClass = "_blo"
            bus_tipoCampoReporte.CssClass = "_blo"
            txt_tabla.CssClass = "txt_formulario_blo"
            txt_valorDefecto.CssClass = "txt_formulario_blo"
            rbl_esParametro.CssClass = "rbl_blo"
            rbl_esSerie.CssClass = "rbl_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.bu Then
            ' Entering bu clears every field, so the search starts from the bare "1=1" filter and
            ' not from the values of the last record shown.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_campoReporte.CssClass = "txt_formulario_bus"
            txt_campoReporte_codigo.CssClass = "txt_formulario_bus"
            bus_reporte.CssClass = "_bus"
            bus_tipoCampoReporte.CssClass = "_bus"
            txt_tabla.CssClass = "txt_formulario_bus"
            txt_valorDefecto.CssClass = "txt_formulario_bus"
            rbl_esParametro.CssClass = "rbl_bus"
            rbl_esSerie.CssClass = "rbl_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.ed Or _
            a_enu_estadoFormulario = enu_estadoFormulario.dp Then
            s_ocultarControlesBusqueda()

            txt_campoReporte.CssClass = "txt_formulario"
            txt_campoReporte_codigo.CssClass = "txt_formulario"
            ' In the edit states the lookup controls get an empty class, while the text boxes use
            ' "txt_formulario".
            bus_reporte.CssClass = ""
            bus_tipoCampoReporte.CssClass = ""
            txt_tabla.CssClass = "txt_formulario"
            txt_valorDefecto.CssClass = "txt_formulario"
            rbl_esParametro.CssClass = "rbl"
            rbl_esSerie.CssClass = "rbl"
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_campoReporte.Text = ""
        txt_campoReporte_codigo.Text = ""
        bus_reporte.s_limpiar()
        bus_tipoCampoReporte.s_limpiar()
        txt_tabla.Text = ""
        txt_valorDefecto.Text = ""
        ' Setting Nothing leaves neither option selected, so both s_guardarFormulario and
        ' f_str_obtenerFiltro skip these fields.
        rbl_esParametro.SelectedValue = Nothing
        rbl_esSerie.SelectedValue = Nothing
    End Sub

    ''' <summary>
    ''' Calls the base focus, then asks the page to focus the first text box by its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_campoReporte.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of 0 or less do nothing and leave the controls and state untouched. A positive id loads
    ''' the record for the current user, makes it the selected record, fills the inputs and sets the
    ''' form state.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim bdt_campoReporte As rep_campoReporte
        If p_int_idRegistro > 0 Then

            bdt_campoReporte = New rep_campoReporte(p_int_idRegistro, web.f_int_usuarioActual)

            'variables de control
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = bdt_campoReporte.f_str_getUid
            ' Editability is checked by the record's uid against the table name. For records that
            ' can't be edited, the auxiliary names are loaded so the lookups can show text instead
            ' of a selected id.
            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "rep_campoReporte")
            If Not m_bol_registroEditable Then
                bdt_campoReporte.f_str_enlazarAuxiliares()
            End If


            'datos del registro
            txt_campoReporte.Text = bdt_campoReporte.a_str_campoReporte
            txt_campoReporte_codigo.Text = bdt_campoReporte.a_str_campoReporte_codigo
            ' An editable record sets the lookup's id and clears its display text. A read-only
            ' record sets only the display text from the *_aux field and leaves ValorSeleccionado
            ' as it was.
            If m_bol_registroEditable Then
                bus_reporte.ValorSeleccionado = bdt_campoReporte.a_int_id_reporte
                bus_reporte.a_str_texto = ""
            Else
                bus_reporte.a_str_texto = bdt_campoReporte.a_str_reporte_aux
            End If
            If m_bol_registroEditable Then
                bus_tipoCampoReporte.ValorSeleccionado = bdt_campoReporte.a_int_id_tipoCampoReporte
                bus_tipoCampoReporte.a_str_texto = ""
            Else
                bus_tipoCampoReporte.a_str_texto = bdt_campoReporte.a_str_tipoCampoReporte_aux
            End If
            txt_tabla.Text = bdt_campoReporte.a_str_tabla
            txt_valorDefecto.Text = bdt_campoReporte.a_str_valorDefecto
            ' True maps to "1" and False to "0". CBool reads "1" back as True in
            ' s_guardarFormulario, and the filter inserts these values as numbers.
            rbl_esParametro.SelectedValue = If(bdt_campoReporte.a_bol_esParametro, "1", "0")
            rbl_esSerie.SelectedValue = If(bdt_campoReporte.a_bol_esSerie, "1", "0")

            ' With a positive id, the state becomes ed when a_bln_puedeEditar is set and co
            ' otherwise. A non-editable record always gets co.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.ed
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.ed
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.co
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.co
            End If

        End If
    End Sub

    ''' <summary>
    ''' The data object is built from the selected id (0 for a new record) and the current user, and
    ''' the form values are copied onto it. A lookup at -1 or a radio list with no selection is
    ''' skipped, so the object keeps the value it already held for that field.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim bdt_campoReporte As New capadatos.samm_datos.rep_campoReporte(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim str_error As String = ""

        bdt_campoReporte.a_str_campoReporte = txt_campoReporte.Text
        bdt_campoReporte.a_str_campoReporte_codigo = txt_campoReporte_codigo.Text
        If bus_reporte.ValorSeleccionado <> -1 Then
            bdt_campoReporte.a_int_id_reporte = bus_reporte.ValorSeleccionado
        End If
        If bus_tipoCampoReporte.ValorSeleccionado <> -1 Then
            bdt_campoReporte.a_int_id_tipoCampoReporte = bus_tipoCampoReporte.ValorSeleccionado
        End If
        bdt_campoReporte.a_str_tabla = txt_tabla.Text
        bdt_campoReporte.a_str_valorDefecto = txt_valorDefecto.Text
        If rbl_esParametro.SelectedValue <> Nothing Then
            bdt_campoReporte.a_bol_esParametro = CBool(rbl_esParametro.SelectedValue)
        End If
        If rbl_esSerie.SelectedValue <> Nothing Then
            bdt_campoReporte.a_bol_esSerie = CBool(rbl_esSerie.SelectedValue)
        End If

        ' Id 0 means insert, which needs the license and the company. If the state is dp and the
        ' insert succeeded, the intermediate-table rows of a_int_idRegistroDuplicar are copied to
        ' the new record's a_int_id.
        If a_int_idRegistroSeleccionado = 0 Then
            str_error = bdt_campoReporte.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            If str_error = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.dp Then
                f_str_duplicarRegistroEnIntermedias("rep_campoReporte", a_int_idRegistroDuplicar, bdt_campoReporte.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("rep_campoReporte"), web.f_str_licencia(True))
            End If
        Else
            str_error = bdt_campoReporte.f_strActualizar(Nothing)
        End If
        ' Any non-empty error string from the data layer becomes an exception with the
        ' errorGuardar prefix. imbGuardar_Click does not catch it.
        If str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        End If
        ' After an insert, a_int_id holds the new id, so the control adopts it and reapplies the
        ' control state. For example, selected id 0 becomes 57 if the new record is 57. After an
        ' update the ids are equal and this step is skipped.
        If a_int_idRegistroSeleccionado <> bdt_campoReporte.a_int_id Then
            a_int_idRegistroSeleccionado = bdt_campoReporte.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' The filter starts from "1=1" so every condition can be appended with " and "; with all
    ''' fields empty the result is exactly "1=1". Text fields match anywhere in the value, with
    ''' single quotes doubled. Lookups add an equality test unless they are at -1. Radio lists add =
    ''' 1 or = 0. For example, tabla "o'k" with esSerie "1" gives "1=1 and [tabla] like '%o''k%' and
    ''' [esSerie] = 1".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"

        If txt_campoReporte.Text <> "" Then
            str_filtro &= " and [campoReporte] like '%" & txt_campoReporte.Text.Replace("'", "''") & "%'"
        End If

        If txt_campoReporte_codigo.Text <> "" Then
            str_filtro &= " and [campoReporte_codigo] like '%" & txt_campoReporte_codigo.Text.Replace("'", "''") & "%'"
        End If

        If bus_reporte.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_reporte] =" & bus_reporte.ValorSeleccionado
        End If


        If bus_tipoCampoReporte.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_tipoCampoReporte] =" & bus_tipoCampoReporte.ValorSeleccionado
        End If

        If txt_tabla.Text <> "" Then
            str_filtro &= " and [tabla] like '%" & txt_tabla.Text.Replace("'", "''") & "%'"
        End If

        If txt_valorDefecto.Text <> "" Then
            str_filtro &= " and [valorDefecto] like '%" & txt_valorDefecto.Text.Replace("'", "''") & "%'"
        End If

        If rbl_esParametro.SelectedValue <> "" Then
            str_filtro &= " and [esParametro] = " & rbl_esParametro.SelectedValue
        End If

        If rbl_esSerie.SelectedValue <> "" Then
            str_filtro &= " and [esSerie] = " & rbl_esSerie.SelectedValue
        End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' Each text box gets onclick and onfocus handlers that call s_mostrarBocadillo with its
    ''' res_campoAyuda text, plus onblur and onkeypress handlers that hide 'tbl_bocadillo'. Each
    ''' Remove comes before its Add so an earlier value is replaced. The lookups take their help
    ''' text through textoBocadillo instead.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_campoReporte.Attributes.Remove("onclick")
        txt_campoReporte.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_camporeporte & "')")
        txt_campoReporte.Attributes.Remove("onfocus")
        txt_campoReporte.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_camporeporte & "')")
        txt_campoReporte.Attributes.Remove("onblur")
        txt_campoReporte.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_campoReporte.Attributes.Remove("onkeypress")
        txt_campoReporte.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_campoReporte_codigo.Attributes.Remove("onclick")
        txt_campoReporte_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_camporeporte_codigo & "')")
        txt_campoReporte_codigo.Attributes.Remove("onfocus")
        txt_campoReporte_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_camporeporte_codigo & "')")
        txt_campoReporte_codigo.Attributes.Remove("onblur")
        txt_campoReporte_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_campoReporte_codigo.Attributes.Remove("onkeypress")
        txt_campoReporte_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        bus_reporte.textoBocadillo = Resources.res_campoAyuda.rep_camporeporte_id_reporte
        bus_tipoCampoReporte.textoBocadillo = Resources.res_campoAyuda.rep_camporeporte_id_tipocamporeporte

        txt_tabla.Attributes.Remove("onclick")
        txt_tabla.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_tabla & "')")
        txt_tabla.Attributes.Remove("onfocus")
        txt_tabla.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_tabla & "')")
        txt_tabla.Attributes.Remove("onblur")
        txt_tabla.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_tabla.Attributes.Remove("onkeypress")
        txt_tabla.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_valorDefecto.Attributes.Remove("onclick")
        txt_valorDefecto.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_valordefecto & "')")
        txt_valorDefecto.Attributes.Remove("onfocus")
        txt_valorDefecto.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_valordefecto & "')")
        txt_valorDefecto.Attributes.Remove("onblur")
        txt_valorDefecto.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_valorDefecto.Attributes.Remove("onkeypress")
        txt_valorDefecto.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        rbl_esParametro.Attributes.Remove("onclick")
        rbl_esParametro.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_esparametro & "')")
        rbl_esParametro.Attributes.Remove("onfocus")
        rbl_esParametro.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_esparametro & "')")
        ' On the radio lists, hovering clears document.onmousedown and leaving restores
        ' ocultar_bocadillo. While the pointer is over the list, a mouse press doesn't run
        ' ocultar_bocadillo.
        rbl_esParametro.Attributes.Remove("onmouseover")
        rbl_esParametro.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_esParametro.Attributes.Remove("onmouseout")
        rbl_esParametro.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

        rbl_esSerie.Attributes.Remove("onclick")
        rbl_esSerie.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_esserie & "')")
        rbl_esSerie.Attributes.Remove("onfocus")
        rbl_esSerie.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_camporeporte_esserie & "')")
        rbl_esSerie.Attributes.Remove("onmouseover")
        rbl_esSerie.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_esSerie.Attributes.Remove("onmouseout")
        rbl_esSerie.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
    End Sub

    ''' <summary>
    ''' Only onclick and onfocus are set to empty strings, and the lookups' help text is cleared.
    ''' The onblur and onkeypress handlers, and the radio lists' onmouseover and onmouseout
    ''' handlers, stay in place; they only hide the balloon or swap document.onmousedown.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_campoReporte.Attributes.Remove("onclick")
        txt_campoReporte.Attributes.Add("onclick", "")
        txt_campoReporte.Attributes.Remove("onfocus")
        txt_campoReporte.Attributes.Add("onfocus", "")

        txt_campoReporte_codigo.Attributes.Remove("onclick")
        txt_campoReporte_codigo.Attributes.Add("onclick", "")
        txt_campoReporte_codigo.Attributes.Remove("onfocus")
        txt_campoReporte_codigo.Attributes.Add("onfocus", "")

        bus_reporte.textoBocadillo = ""
        bus_tipoCampoReporte.textoBocadillo = ""

        txt_tabla.Attributes.Remove("onclick")
        txt_tabla.Attributes.Add("onclick", "")
        txt_tabla.Attributes.Remove("onfocus")
        txt_tabla.Attributes.Add("onfocus", "")

        txt_valorDefecto.Attributes.Remove("onclick")
        txt_valorDefecto.Attributes.Add("onclick", "")
        txt_valorDefecto.Attributes.Remove("onfocus")
        txt_valorDefecto.Attributes.Add("onfocus", "")

        rbl_esParametro.Attributes.Remove("onclick")
        rbl_esParametro.Attributes.Add("onclick", "")
        rbl_esParametro.Attributes.Remove("onfocus")
        rbl_esParametro.Attributes.Add("onfocus", "")

        rbl_esSerie.Attributes.Remove("onclick")
        rbl_esSerie.Attributes.Add("onclick", "")
        rbl_esSerie.Attributes.Remove("onfocus")
        rbl_esSerie.Attributes.Add("onfocus", "")
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

#End Region

End Class
End Namespace
