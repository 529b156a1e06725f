' A user control that views, searches and edits one price-list record with a name, a code and a
' discount percentage. It works in one of the inherited form states: on first load, s_enlazar
' fills the fields from the query-string id and sets mostrar or editar, and
' s_cambiarEstadoControles then restyles the text boxes and shows or hides the upper-bound
' discount box used in buscar. The save button either stores the record through the data class and
' sends a closing script, or builds a SQL filter from the fields. In both cases it then raises the
' grid-refresh event. A checkbox switches client-side help balloons on the fields.
Imports samm_logica

Namespace samm_componentes
Public Class controles_seg_cat_listaPrecio_N
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Set only by s_enlazar for an id above zero, from Aplicacion.f_bol_registroEditable on the
    ''' record's uid; when False the form is forced into mostrar and auxiliary data is bound.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Page controls events"
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request, so values posted back are not overwritten by the stored
        ' record.
        If Not IsPostBack Then
            Call s_inicializarControles()
            ' A missing id leaves the form empty; a non-numeric id makes CInt throw.
            If Not Request.QueryString("id") = "" Then
                Call s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In editar the record is saved first, and if s_guardarFormulario throws, the grid event
        ' is never raised; in buscar the filter text travels as the command argument; in any other
        ' state the click does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.editar Then
            Call s_guardarFormulario()
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Metodos heredados"

    Public Sub s_inicializarControles()
        Me.lbl_listaPrecio.Text = Resources.res_metadata.cat_listaprecio_listaprecio
        Me.lbl_listaPrecio_codigo.Text = Resources.res_metadata.cat_listaprecio_listaprecio_codigo
        Me.lbl_porcentajeDescuento.Text = Resources.res_metadata.cat_listaprecio_porcentajedescuento

        ' The one extra character the filtered box accepts is the current culture's currency
        ' decimal separator, e.g. "," in a comma culture, which also gets a keypress handler.
        Me.ftb_porcentajeDescuento.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If Me.ftb_porcentajeDescuento.ValidChars = "," Then
            Me.txt_porcentajeDescuento.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' Base behaviour runs first; at most one of the three state blocks below then applies its
        ' CSS classes and search-box visibility.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.mostrar Then

            Call s_ocultarControlesBusqueda()
            Me.txt_listaPrecio.CssClass = "txt_formulario_blo"
            Me.txt_listaPrecio_codigo.CssClass = "txt_formulario_blo"
            Me.txt_porcentajeDescuento.CssClass = "txt_numero_blo"

        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.buscar Then

            ' Fields are cleared on entering search, so values of a record previously shown do not
            ' turn into filter criteria.
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()
            Me.txt_listaPrecio.CssClass = "txt_formulario_bus"
            Me.txt_listaPrecio_codigo.CssClass = "txt_formulario_bus"
            Me.txt_porcentajeDescuento.CssClass = "txt_numero_bus"

        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.editar Then

            Call s_ocultarControlesBusqueda()
            Me.txt_listaPrecio.CssClass = "txt_formulario"
            Me.txt_listaPrecio_codigo.CssClass = "txt_formulario"
            Me.txt_porcentajeDescuento.CssClass = "txt_numero"

        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        Me.txt_listaPrecio.Text = ""
        Me.txt_listaPrecio_codigo.Text = ""
        Me.txt_porcentajeDescuento.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Client focus goes to the name box by its rendered ClientID.
        SetFocus(txt_listaPrecio.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim l_obj_cat_listaPrecio As capadatos.samm_datos.cat_listaPrecio

        ' An id of zero or below changes nothing, leaving fields and form state as they were.
        If p_int_idRegistro > 0 Then
            l_obj_cat_listaPrecio = New capadatos.samm_datos.cat_listaPrecio(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_obj_cat_listaPrecio.f_str_getUid()
            ' Editability is decided per record uid for the "cat_listaPrecio" table.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_listaPrecio")
            If Not m_bol_registroEditable Then
                l_obj_cat_listaPrecio.f_str_enlazarAuxiliares()
            End If

            Me.txt_listaPrecio.Text = l_obj_cat_listaPrecio.a_str_listaPrecio
            Me.txt_listaPrecio_codigo.Text = l_obj_cat_listaPrecio.a_str_listaPrecio_codigo
            ' "{0:F}" gives two decimals in the current culture, e.g. 12.5 becomes "12.50", or
            ' "12,50" where the separator is a comma, the same form CDbl reads back on save.
            Me.txt_porcentajeDescuento.Text = String.Format("{0:F}", l_obj_cat_listaPrecio.a_dbl_porcentajeDescuento)

            ' An editable record opens in editar only when the user holds the matching create or
            ' edit permission; otherwise it is only shown.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.mostrar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.mostrar
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        Dim l_obj_cat_listaPrecio As capadatos.samm_datos.cat_listaPrecio
        Dim l_str_respuesta As String = ""
        ' An id of 0 builds an empty object for a new record; otherwise the stored one is loaded.
        l_obj_cat_listaPrecio = New capadatos.samm_datos.cat_listaPrecio(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

        l_obj_cat_listaPrecio.a_str_listaPrecio = Me.txt_listaPrecio.Text
        l_obj_cat_listaPrecio.a_str_listaPrecio_codigo = Me.txt_listaPrecio_codigo.Text
        ' A blank box keeps the loaded discount; CDbl parses in the current culture, so
        ' non-numeric text throws.
        If Not Me.txt_porcentajeDescuento.Text = "" Then
            l_obj_cat_listaPrecio.a_dbl_porcentajeDescuento = CDbl(Me.txt_porcentajeDescuento.Text)
        End If

        ' A new record is inserted with the license and current company; an existing one is
        ' updated.
        If a_int_idRegistroSeleccionado = 0 Then
            l_str_respuesta = l_obj_cat_listaPrecio.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            l_str_respuesta = l_obj_cat_listaPrecio.f_strActualizar(Nothing)
        End If

        ' A non-empty response is an error text; it is rethrown with the save-error prefix, so no
        ' closing script is sent.
        If Not l_str_respuesta = "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + l_str_respuesta)
        Else
            ' After an insert, a_int_id carries the id assigned to the new record.
            Me.a_int_idRegistroSeleccionado = l_obj_cat_listaPrecio.a_int_id
            Dim l_str_nx As String = Request.QueryString("nx")
            ' nx goes into script only if every character is a letter, digit, "_" or "$"; e.g. nx
            ' "cliente" passes the new id to the opener and runs s_busquedaAvanzada_cliente()
            ' there before closing.
            If Not l_str_nx = "" AndAlso f_bol_esIdentificador(l_str_nx) Then
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" + CStr(a_int_idRegistroSeleccionado) + "','s_busquedaAvanzada_" + l_str_nx + "()');window.close()", False)
            Else
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)

            End If
            Call s_cambiarEstadoControles()
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every condition be appended with " and" whether or not an
        ' earlier one was added.
        Dim l_str_filtro As String = "1=1"

        If Not Me.txt_listaPrecio.Text = "" Then
            ' Single quotes are doubled, so O'Brien becomes like '%O''Brien%'.
            l_str_filtro += " and [listaPrecio] like '%" + Me.txt_listaPrecio.Text.Replace("'", "''") + "%'"
        End If
        If Not Me.txt_listaPrecio_codigo.Text = "" Then
            l_str_filtro += " and [listaPrecio_codigo] like '%" + Me.txt_listaPrecio_codigo.Text.Replace("'", "''") + "%'"
        End If
        ' The main discount box is the lower bound and the _bus box the upper bound; invariant
        ' formatting writes "12,5" as 12.5 in the SQL.
        If Not Me.txt_porcentajeDescuento.Text = "" And IsNumeric(Me.txt_porcentajeDescuento.Text) Then
            l_str_filtro += " and [porcentajeDescuento] >= " & CDbl(Me.txt_porcentajeDescuento.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If Not Me.txt_porcentajeDescuento_bus.Text = "" And IsNumeric(Me.txt_porcentajeDescuento_bus.Text) Then
            l_str_filtro += " and [porcentajeDescuento] <= " & CDbl(Me.txt_porcentajeDescuento_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        Return l_str_filtro
    End Function

#End Region

#Region "Procedimientos de control local"

    Private Sub establecerToolTipAyuda()

        ' Help text is placed inside a single-quoted script string; the balloon appears on click
        ' or focus and hides on blur or keypress.
        txt_listaPrecio.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_listaprecio_listaprecio & "')"
        txt_listaPrecio.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_listaprecio_listaprecio & "')"
        txt_listaPrecio.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_listaPrecio.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_listaPrecio_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_listaprecio_listaprecio_codigo & "')"
        txt_listaPrecio_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_listaprecio_listaprecio_codigo & "')"
        txt_listaPrecio_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_listaPrecio_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_porcentajeDescuento.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_listaprecio_porcentajedescuento & "')"
        txt_porcentajeDescuento.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_listaprecio_porcentajedescuento & "')"
        txt_porcentajeDescuento.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' This replaces any onkeypress handler set on this box by s_inicializarControles.
        txt_porcentajeDescuento.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Only the show triggers are cleared; the blur and keypress hiding handlers stay attached.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_listaPrecio.Attributes.Item("onclick") = ""
        txt_listaPrecio.Attributes.Item("onfocus") = ""

        txt_listaPrecio_codigo.Attributes.Item("onclick") = ""
        txt_listaPrecio_codigo.Attributes.Item("onfocus") = ""

        txt_porcentajeDescuento.Attributes.Item("onclick") = ""
        txt_porcentajeDescuento.Attributes.Item("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
        ' Labels for the "from" and "to" bounds of the discount range come from the control
        ' resources.
        Me.lbl_porcentajeDescuento_busDesde.Text = Resources.res_controles.desde
        Me.lbl_porcentajeDescuento_busA.Text = Resources.res_controles.a

        Me.lbl_porcentajeDescuento_busDesde.Visible = True
        Me.lbl_porcentajeDescuento_busA.Visible = True
        Me.txt_porcentajeDescuento_bus.Visible = True
    End Sub

    ''' <summary>
    ''' An empty string returns True, since the loop has nothing to reject; letters include any
    ''' Unicode letter.
    ''' </summary>
    Private Shared Function f_bol_esIdentificador(ByVal p_str_valor As String) As Boolean
        For Each l_chr_caracter As Char In p_str_valor
            If Not (Char.IsLetterOrDigit(l_chr_caracter) OrElse l_chr_caracter = "_"c OrElse l_chr_caracter = "$"c) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Sub s_ocultarControlesBusqueda()
        ' Hidden in mostrar and editar, where only the single discount value applies.
        Me.lbl_porcentajeDescuento_busDesde.Visible = False
        Me.lbl_porcentajeDescuento_busA.Visible = False
        Me.txt_porcentajeDescuento_bus.Visible = False
    End Sub
#End Region

End Class
End Namespace
