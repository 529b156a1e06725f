' Provides the create, edit and search form for a tax record holding a name, a code and a numeric
' value. On the first request, Page_Load sets the labels, the decimal-key handling and the
' validator texts. s_enlazar loads a record, decides whether it is editable and sets the inherited
' a_enu_estadoFormulario, which s_cambiarEstadoControles turns into field styles and shown search
' controls. The save button reads that same state: in new or duplicate state it persists through
' s_guardarFormulario and raises OnActualizaGrilla with "guardarRegistro"; in search state it
' raises OnActualizaGrilla with the SQL condition from f_str_obtenerFiltro.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Class controles_seg_gen_impuesto
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar; when False, auxiliaries are bound and the form is forced into the
    ''' read-only consultar state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "('Secci√≥n para el c√≥digo generado por el asistente'"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs only on the initial request, not on postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' s_enlazar also sets registroNuevo for editable existing records, so this branch covers
        ' updates as well; in any other state, such as consultar, the button does nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.registroNuevo _
            Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicarRegistro Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Needs the master page to contain an UpdatePanel with this ID.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            ' The filter text travels as the command argument to whoever handles
            ' OnActualizaGrilla.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Sobrecargas"

    ''' <summary>
    ''' Procedimiento que inicializa los elementos del formulario
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_impuesto.Text = Resources.res_metadata.gen_impuesto_impuesto
        lbl_impuesto_codigo.Text = Resources.res_metadata.gen_impuesto_impuesto_codigo
        lbl_valor.Text = Resources.res_metadata.gen_impuesto_valor

        ' Only the current culture's decimal separator is allowed besides digits; for example,
        ' where it is ",", the pulsaNumero key handler is attached too, and where it is "." it is
        ' not.
        ftb_valor.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_valor.ValidChars = "," Then
            txt_valor.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        rgvImpuesto.ErrorMessage = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "rangoInvalido")
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Procedimiento que cambia el estado del formulario
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first; the three independent blocks below then override styles for
        ' consultar, buscar and new/duplicate, and any other state keeps what the base set.
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consultar Then
            s_ocultarControlesBusqueda()
            txt_impuesto.CssClass = "txt_formulario_blo"
            txt_impuesto_codigo.CssClass = "txt_formulario_blo"
            txt_valor.CssClass = "txt_numero_blo"
        End If

        ' Search state starts from empty fields, and txt_valor becomes the lower bound with
        ' txt_valor_bus as the upper bound.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscar Then
            s_limpiarControles()

            s_mostrarControlesBusqueda()
            txt_impuesto.CssClass = "txt_formulario_bus"
            txt_impuesto_codigo.CssClass = "txt_formulario_bus"
            txt_valor.CssClass = "txt_numero_bus"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.registroNuevo Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicarRegistro Then
            s_ocultarControlesBusqueda()
            txt_impuesto.CssClass = "txt_formulario"
            txt_impuesto_codigo.CssClass = "txt_formulario"
            txt_valor.CssClass = "txt_numero"
        End If
    End Sub

    ''' <summary>
    ''' Procedimiento que limpia los elementos del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_impuesto.Text = ""
        txt_impuesto_codigo.Text = ""
        txt_valor.Text = ""
    End Sub

    ''' <summary>
    ''' Procedimiento que establecer el foco en el primer control del formulario
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_impuesto.ClientID)
    End Sub

    ''' <summary>
    ''' Carga un registro en el formulario
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or below are ignored and leave the form unchanged.
        If p_int_idRegistro > 0 Then
            Dim ent_gen_impuesto As New gen_impuesto(p_int_idRegistro, samm_web.web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = ent_gen_impuesto.f_str_getUid()

            ' Editability is decided from the record's uid and the table name.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gen_impuesto")

            If Not m_bol_registroEditable Then
                ent_gen_impuesto.f_str_enlazarAuxiliares()
            End If

            txt_impuesto.Text = ent_gen_impuesto.a_str_impuesto
            txt_impuesto_codigo.Text = ent_gen_impuesto.a_str_impuesto_codigo
            ' "F" uses the current culture with its default decimals, so 12.5 shows as "12.50", or
            ' as "12,50" where the separator is a comma.
            txt_valor.Text = String.Format("{0:F}", ent_gen_impuesto.a_dbl_valor)

            If m_bol_registroEditable Then

                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.registroNuevo
                Else
                    ' An editable record with edit permission goes to registroNuevo, the state in
                    ' which imbGuardar_Click saves; without permission the form stays read-only.
                    If a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.registroNuevo
                    Else
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consultar
                    End If
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consultar
            End If

        End If
    End Sub

    ''' <summary>
    ''' Guarda los cambios o el nuevo registro del formulario
    ''' </summary>
    Public Sub s_guardarFormulario()

        ' An id of 0 means a new record; fields are copied from the text boxes over whatever the
        ' entity loaded.
        Dim ent_gen_impuesto As New gen_impuesto(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

        Dim str_resultadoOperacion As String = ""

        ent_gen_impuesto.a_str_impuesto = txt_impuesto.Text
        ent_gen_impuesto.a_str_impuesto_codigo = txt_impuesto_codigo.Text
        ' An empty value leaves the entity's value untouched; the conversion uses the current
        ' culture, so "12,5" reads as 12.5 where the comma is the decimal separator.
        If Not txt_valor.Text = "" Then ent_gen_impuesto.a_dbl_valor = CType(txt_valor.Text, Double)

        If a_int_idRegistroSeleccionado = 0 Then
            str_resultadoOperacion = ent_gen_impuesto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            ' An empty result string means success; only then, when duplicating, are related rows
            ' copied from a_int_idRegistroDuplicar to the new id.
            If str_resultadoOperacion = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicarRegistro Then
              str_resultadoOperacion = samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_impuesto", a_int_idRegistroDuplicar, ent_gen_impuesto.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("gen_impuesto"), samm_web.web.f_str_licencia(True))
            End If

        Else
            str_resultadoOperacion = ent_gen_impuesto.f_strActualizar(Nothing)
        End If

        ' Any message from the data layer is raised as an exception prefixed with the generic save
        ' error; after a first insert, the id changes from 0 to the new one and is stored so later
        ' saves update instead of inserting again.
        If str_resultadoOperacion <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultadoOperacion)
        ElseIf Not a_int_idRegistroSeleccionado = ent_gen_impuesto.a_int_id Then
            a_int_idRegistroSeleccionado = ent_gen_impuesto.a_int_id

            s_cambiarEstadoControles()
        End If

    End Sub

    ''' <summary>
    ''' Devuelve la condicion del select segun los datos de busqueda del formulario
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition be appended with " and "; for example, name "IVA" and lower
        ' bound 10 give "1=1 and [impuesto] like '%IVA%' and [valor] >= 10".
        Dim str_filtro As String = "1=1"

        ' Single quotes are doubled so the text stays inside the SQL literal.
        If txt_impuesto.Text <> "" Then str_filtro &= " and [impuesto] like '%" & txt_impuesto.Text.Replace("'", "''") & "%'"
        If txt_impuesto_codigo.Text <> "" Then str_filtro &= " and [impuesto_codigo] like '%" & txt_impuesto_codigo.Text.Replace("'", "''") & "%'"

        ' Bounds are written with the invariant culture so the SQL always gets "." as the decimal
        ' point, e.g. "12,5" becomes 12.5; non-numeric text adds no condition.
        If txt_valor.Text <> "" AndAlso IsNumeric(txt_valor.Text) Then str_filtro &= " and [valor] >= " & CDbl(txt_valor.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        If txt_valor_bus.Text <> "" AndAlso IsNumeric(txt_valor_bus.Text) Then str_filtro &= " and [valor] <= " & CDbl(txt_valor_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)

        Return str_filtro
    End Function

#End Region

#Region "Funciones"

    ''' <summary>
    ''' Procedimiento que establece el texto de ayuda para cada campo
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' The help text is placed inside a single-quoted JavaScript literal; click or focus shows
        ' the balloon, and blur or keypress hides it.
        txt_impuesto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_impuesto & "')"
        txt_impuesto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_impuesto & "')"
        txt_impuesto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_impuesto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_impuesto_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_impuesto_codigo & "')"
        txt_impuesto_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_impuesto_codigo & "')"
        txt_impuesto_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_impuesto_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_valor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_valor & "')"
        txt_valor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_impuesto_valor & "')"
        txt_valor.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' The onkeypress handler set on txt_valor in s_inicializarControles is kept alongside.
        txt_valor.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_valor.ValidChars = ",", " pulsaNumero(event,this.id);", "")

    End Sub

    ''' <summary>
    ''' Procedimiento que quita el texto de ayuda a todos los campos
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only click and focus are cleared, so the blur and keypress hide handlers remain, and so
        ' does pulsaNumero on txt_valor.
        txt_impuesto.Attributes("onclick") = ""
        txt_impuesto.Attributes("onfocus") = ""

        txt_impuesto_codigo.Attributes("onclick") = ""
        txt_impuesto_codigo.Attributes("onfocus") = ""

        txt_valor.Attributes("onclick") = ""
        txt_valor.Attributes("onfocus") = ""

    End Sub

    ''' <summary>
    ''' Muestra los controles de busqueda y oculta los de insercion o update
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' The "desde" and "a" labels frame the range: txt_valor is the lower bound and
        ' txt_valor_bus the upper.
        lbl_valor_busDesde.Text = Resources.res_controles.desde
        lbl_valor_busA.Text = Resources.res_controles.a

        lbl_valor_busDesde.Visible = True
        lbl_valor_busA.Visible = True

        txt_valor_bus.Visible = True

    End Sub

    ''' <summary>
    ''' Oculta los controles de busqueda y muestra los de insercion o update
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        ' Outside search state the upper-bound box and its labels are hidden, so only the single
        ' value field remains.
        lbl_valor_busDesde.Visible = False
        lbl_valor_busA.Visible = False

        txt_valor_bus.Visible = False

    End Sub

#End Region

End Class
End Namespace
