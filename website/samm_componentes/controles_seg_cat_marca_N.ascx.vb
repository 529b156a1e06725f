' Provides the edit, view and search form for a single cat_marca record, with text boxes for marca
' and marca_codigo and a lookup for the manufacturing party. On first load it sets localized
' labels and, given an id in the query string, loads the record through s_enlazar, which picks the
' Insercion or Lectura state from editability and permissions. The save button acts on the state
' held in the base class. In Insercion it saves the record and raises the grid refresh event. In
' Busqueda it builds a SQL filter from the fields and passes it out through OnActualizaGrilla.
' s_cambiarEstadoControles restyles the controls for each state, and the help checkbox adds or
' removes client-side help bubbles.
Imports samm_logica.Aplicacion
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_logica

Namespace samm_componentes

Partial Class controles_seg_cat_marca_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar and False until a record is bound; it decides whether the lookup
    ''' receives the real id or only display text, and whether the form may enter Insercion.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#Region "Page Load"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs only on the first request, so postbacks keep the values the user typed instead of
        ' reloading the record over them.
        If Not IsPostBack Then
            s_inicializarControles()

            ' A missing or empty id leaves the form unbound; the string is converted implicitly to
            ' Integer, so a non-numeric id raises a conversion error.
            If Request.QueryString("id") <> "" Then
                s_enlazar(Request.QueryString("id"))
            End If

        End If

    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In Lectura neither branch runs, so the button does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.Insercion Then
            s_guardarFormulario()
            ' s_guardarFormulario throws when saving fails, so the grid event is raised only after
            ' a successful save.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' The filter string travels as the CommandArgument for the handler of the grid to
            ' apply.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Inicializa l(os) control(es) de busqueda avanzada del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_inicializarControles()
        ' Limits the lookup to parties whose esFabricante column is True.
        bus_tercero_fabricante.a_str_filtros = "esFabricante = 'True'"

        ' inicializar controles de la pagina con los nombres de columnas con el lenguaje seleccionado

        lbl_marca.Text = Resources.res_metadata.cat_marca_marca
        lbl_marca_codigo.Text = Resources.res_metadata.cat_marca_marca_codigo
        lbl_id_tercero_fabricante.Text = Resources.res_metadata.cat_marca_id_tercero_fabricante

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' Establece cambios de formato en los controles del formulario, dependiendo del estado del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' Base styling is applied first, and the per-state CssClass values below then override it.
        MyBase.s_cambiarEstadoControles()


        If a_enu_estadoFormulario = enu_estadoFormulario.Lectura Then
            ' Al consultar desactivar constroles
            s_ocultarControlesBusqueda()
            txt_marca.CssClass = "txt_formulario_blo"
            txt_marca_codigo.CssClass = "txt_formulario_blo"

            bus_tercero_fabricante.CssClass = "_blo"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then

            ' Clearing first keeps the values of a previously bound record from becoming filter
            ' criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_marca.CssClass = "txt_formulario_bus"
            txt_marca_codigo.CssClass = "txt_formulario_bus"

            bus_tercero_fabricante.CssClass = "_bus"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Insercion Then
            s_ocultarControlesBusqueda()
            txt_marca.CssClass = "txt_formulario"
            txt_marca_codigo.CssClass = "txt_formulario"

            bus_tercero_fabricante.CssClass = ""

        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_marca.Text = ""
        txt_marca_codigo.Text = ""

        bus_tercero_fabricante.s_limpiar()

    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Puts the browser cursor on txt_marca through its client id.
        SetFocus(txt_marca.ClientID)
    End Sub

#Region "Datos"

    Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' Ids of zero or less leave the controls and the form state untouched.
        If p_int_idRegistro > 0 Then

            Dim l_cat_marca As cat_marca
            ' crear el objeto de la base de datos que se va a modificar
            l_cat_marca = New cat_marca(p_int_idRegistro, f_int_usuarioActual())

            ' asignar los valores a las propieades de la pagina
            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid read here is what the editability check on the next line is based on.
            a_str_uid = l_cat_marca.f_str_getUid()

            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_marca")

            'Si es editable se omite el enlazar de los auxiliares para que nose ponga en la URL
            If Not m_bol_registroEditable Then
                ' Read-only records need the auxiliary data so that a_str_tercero_fabricante_aux
                ' can supply the manufacturer's display text below.
                l_cat_marca.f_str_enlazarAuxiliares()
            End If

            ' enlazar la informacion con la pagina
            txt_marca.Text = l_cat_marca.a_str_marca

            txt_marca_codigo.Text = l_cat_marca.a_str_marca_codigo


            ' An editable record gives the lookup its id so it can be changed and saved back; a
            ' read-only one only shows text.
            If (m_bol_registroEditable) Then

                bus_tercero_fabricante.ValorSeleccionado = l_cat_marca.a_int_id_tercero_fabricante
                bus_tercero_fabricante.a_str_texto = ""
            Else
                bus_tercero_fabricante.a_str_texto = l_cat_marca.a_str_tercero_fabricante_aux
            End If

            ' funcion para el manejo del permiso
            If m_bol_registroEditable Then
                ' For example, an editable record with id 7 enters Insercion only if
                ' a_bln_puedeEditar is set; without that permission it falls to Lectura.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insercion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insercion

                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Lectura
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Lectura
            End If

        End If

    End Sub

    Public Sub s_guardarFormulario()

        ' INSERCION - ACTUALIZACION

        Dim l_cat_marca As cat_marca
        ' An empty result means the insert or update succeeded; any other text is an error
        ' message.
        Dim l_str_resultado As String = ""

        ' crear el objeto de la base de datos que se va a modificar
        l_cat_marca = New cat_marca(a_int_idRegistroSeleccionado, f_int_usuarioActual())

        ' datos generales 

        l_cat_marca.a_str_marca = txt_marca.Text

        l_cat_marca.a_str_marca_codigo = txt_marca_codigo.Text

        ' The value -1 means nothing is selected, so the manufacturer id keeps whatever the object
        ' was created with.
        If bus_tercero_fabricante.ValorSeleccionado <> -1 Then
            l_cat_marca.a_int_id_tercero_fabricante = bus_tercero_fabricante.ValorSeleccionado
        End If

        If a_int_idRegistroSeleccionado = 0 Then
            l_str_resultado = l_cat_marca.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
        Else
            l_str_resultado = l_cat_marca.f_strActualizar(Nothing)

        End If

        ' The exception stops the method before the new id is captured and before the window is
        ' closed.
        If l_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        End If

        'Obtener id nuevo registro
        a_int_idRegistroSeleccionado = l_cat_marca.a_int_id

        ' The nx parameter marks a form opened from another page's lookup; for new id 15 and
        ' nx=abc the opener gets capturarNuevoID('15','s_busquedaAvanzada_abc()') before this
        ' window closes.
        If Request.QueryString("nx") <> "" Then
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        ' Restyles the controls for the current state after a successful save.
        s_cambiarEstadoControles()
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from 1=1 lets each criterion be appended with " and" in any combination; with
        ' every field empty the filter matches all rows.
        Dim lstr_filtro As String = "1=1"

        If txt_marca.Text <> "" Then
            ' Quotes are doubled for the SQL literal, so O'Ne becomes [marca] like '%O''Ne%'.
            lstr_filtro &= " and [marca] like '%" & Replace(txt_marca.Text, "'", "''") & "%'"
        End If

        If txt_marca_codigo.Text <> "" Then
            lstr_filtro &= " and [marca_codigo] like '%" & Replace(txt_marca_codigo.Text, "'", "''") & "%'"
        End If

        If bus_tercero_fabricante.ValorSeleccionado <> -1 Then
            ' The id is numeric, so it is appended without quotes.
            lstr_filtro &= " and [id_tercero_fabricante] =" & bus_tercero_fabricante.ValorSeleccionado
        End If


        Return lstr_filtro
    End Function

    Private Sub establecerToolTipAyuda()

        ' Clicking or focusing a field shows a bubble with its help text, while blur and keypress
        ' hide the tbl_bocadillo element.
        txt_marca.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_marca_marca & "')"
        txt_marca.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_marca_marca & "')"
        txt_marca.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_marca.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_marca_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_marca_marca_codigo & "')"
        txt_marca_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_marca_marca_codigo & "')"
        txt_marca_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_marca_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        bus_tercero_fabricante.textoBocadillo = Resources.res_campoAyuda.cat_marca_id_tercero_fabricante
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the bubble are cleared; the blur and keypress handlers that
        ' are left in place can only hide it.
        txt_marca.Attributes("onclick") = ""
        txt_marca.Attributes("onfocus") = ""

        txt_marca_codigo.Attributes("onclick") = ""
        txt_marca_codigo.Attributes("onfocus") = ""

        bus_tercero_fabricante.textoBocadillo = ""
    End Sub

#End Region

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region



End Class
End Namespace
