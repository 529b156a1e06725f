' Shows a form for one rep_indicador record: its indicator name and code, title, description,
' header and eight section texts. The same form is used to view, edit or create a record, or to
' search. On the first request, s_inicializarControles sets the captions and binds the record
' named by the "r" query value, and Page_Load then binds the one named by "id". s_enlazar loads
' the record and sets a_enu_estadoFormulario, and s_cambiarEstadoControles restyles every input to
' match that state. The save button either writes the record, copies its title onto the linked
' rep_reporte and closes the window, or raises the grid event with a filter built from the filled
' fields.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_rep_indicador_N
    Inherits formularioASCX

    'variables de estado
    Private m_bol_registroEditable As Boolean


    ''' <summary>
    ''' The work inside runs only on the first request. On postbacks the inputs keep their posted
    ''' values, so skipping it keeps the user's edits from being replaced by stored data.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            'Limpiamos selección de los controles
            s_inicializarControles()

            'verificar si hay que mostrar un registro
            If Request.QueryString("id") <> "" Then
                ' CInt throws on a non-numeric id, and an id of zero or less binds nothing. If
                ' s_inicializarControles already bound a record from "r", this second bind
                ' overwrites those values and the form state.
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If

    End Sub

    '*******************************************************************************************************************************************
    'Nombre:    imbGuardar_Click
    'Parámetros: sender - 
    '*******************************************************************************************************************************************
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        'Se elige la operación a realizar en base al estado del formulario
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insercion Then
            ' If saving throws, the exception leaves this handler, so the grid event below is not
            ' raised for a failed save.
            s_guardarFormulario()
            ' Reached only after a successful save. The "guardarRegistro" command carries an empty
            ' argument and tells the listener through OnActualizaGrilla that a record was stored.
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' Search state saves nothing and sends the filter from f_str_obtenerFiltro as the
            ' command argument. In any other state, such as Constulta, the click does nothing.
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If

    End Sub

    '*******************************************************************************************************************************************
    'Nombre:    chb_ayudaCampo_CheckedChanged
    'Parámetros: sender - 
    '*******************************************************************************************************************************************
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' The checkbox posts back when it changes, and its new value chooses between adding and
        ' removing the help popups on every input.
        If Me.chb_ayudaCampo.Checked Then
            ' Ticked: each field gets its help text.
            Me.establecerToolTipAyuda()
        Else
            ' Unticked: the show triggers are removed from the fields.
            Me.quitarToolTipAyuda()
        End If
    End Sub

    '*******************************************************************************************************************************************
    'Nombre:    s_inicializarControles
    'Parámetros: 
    '*******************************************************************************************************************************************
    Public Sub s_inicializarControles()

        ' Each caption comes from the res_metadata resources, one entry per field, so the label
        ' text can change without touching this code.
        lbl_indicador.Text = Resources.res_metadata.rep_indicador_indicador
        lbl_indicador_codigo.Text = Resources.res_metadata.rep_indicador_indicador_codigo
        lbl_id_reporte.Text = Resources.res_metadata.rep_indicador_id_reporte
        lbl_titulo.Text = Resources.res_metadata.rep_indicador_titulo
        lbl_descripcion.Text = Resources.res_metadata.rep_indicador_descripcion
        lbl_cabecera.Text = Resources.res_metadata.rep_indicador_cabecera
        lbl_seccion1.Text = Resources.res_metadata.rep_indicador_seccion1
        lbl_seccion2.Text = Resources.res_metadata.rep_indicador_seccion2
        lbl_seccion3.Text = Resources.res_metadata.rep_indicador_seccion3
        lbl_seccion4.Text = Resources.res_metadata.rep_indicador_seccion4
        lbl_seccion5.Text = Resources.res_metadata.rep_indicador_seccion5
        lbl_seccion6.Text = Resources.res_metadata.rep_indicador_seccion6
        lbl_seccion7.Text = Resources.res_metadata.rep_indicador_seccion7
        lbl_seccion8.Text = Resources.res_metadata.rep_indicador_seccion8

        ' The validation summary heading uses the shared message for required fields.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' A non-empty "r" value binds that record as part of initialising. CInt throws if the
        ' value is not numeric.
        If Request.QueryString("r") <> "" Then
            s_enlazar(CInt(Request.QueryString("r")))
        End If
    End Sub

    '*******************************************************************************************************************************************
    'Nombre:    s_cambiarEstadoControles
    'Parámetros: 
    '*******************************************************************************************************************************************
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base class runs first. The state-specific CSS classes below are set after it, so
        ' they take precedence over anything the base sets.
        MyBase.s_cambiarEstadoControles()

        ' View state: the "txt_formulario_blo" class goes on all thirteen inputs, the five plain
        ' text boxes and the eight section controls.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Constulta Then
            'ocultaremos los controles de búsqueda
            Me.s_ocultarControlesBusqueda()

            ' The same class is repeated for each field, so a field added to the form needs a line
            ' in each of the three state blocks.
            txt_indicador.CssClass = "txt_formulario_blo"
            txt_indicador_codigo.CssClass = "txt_formulario_blo"
            txt_titulo.CssClass = "txt_formulario_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
            txt_cabecera.CssClass = "txt_formulario_blo"
            txt_seccion1.CssClass = "txt_formulario_blo"
            txt_seccion2.CssClass = "txt_formulario_blo"
            txt_seccion3.CssClass = "txt_formulario_blo"
            txt_seccion4.CssClass = "txt_formulario_blo"
            txt_seccion5.CssClass = "txt_formulario_blo"
            txt_seccion6.CssClass = "txt_formulario_blo"
            txt_seccion7.CssClass = "txt_formulario_blo"
            txt_seccion8.CssClass = "txt_formulario_blo"

        End If

        ' Search state clears every field before showing the search controls, so values from a
        ' previously bound record do not become filter criteria.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            'limpiamos todos los campos de texto
            s_limpiarControles()

            'mostramos los controles necesarios para esta operación
            Me.s_mostrarControlesBusqueda()


            ' Search inputs get the "txt_formulario_bus" class.
            txt_indicador.CssClass = "txt_formulario_bus"
            txt_indicador_codigo.CssClass = "txt_formulario_bus"
            txt_titulo.CssClass = "txt_formulario_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
            txt_cabecera.CssClass = "txt_formulario_bus"
            txt_seccion1.CssClass = "txt_formulario_bus"
            txt_seccion2.CssClass = "txt_formulario_bus"
            txt_seccion3.CssClass = "txt_formulario_bus"
            txt_seccion4.CssClass = "txt_formulario_bus"
            txt_seccion5.CssClass = "txt_formulario_bus"
            txt_seccion6.CssClass = "txt_formulario_bus"
            txt_seccion7.CssClass = "txt_formulario_bus"
            txt_seccion8.CssClass = "txt_formulario_bus"

        End If

        ' Insert or edit state uses the plain "txt_formulario" class on every input.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insercion Then
            'ocultaremos los controles de búsqueda
            Me.s_ocultarControlesBusqueda()

            txt_indicador.CssClass = "txt_formulario"
            txt_indicador_codigo.CssClass = "txt_formulario"
            txt_titulo.CssClass = "txt_formulario"
            txt_descripcion.CssClass = "txt_formulario"
            txt_cabecera.CssClass = "txt_formulario"
            txt_seccion1.CssClass = "txt_formulario"
            txt_seccion2.CssClass = "txt_formulario"
            txt_seccion3.CssClass = "txt_formulario"
            txt_seccion4.CssClass = "txt_formulario"
            txt_seccion5.CssClass = "txt_formulario"
            txt_seccion6.CssClass = "txt_formulario"
            txt_seccion7.CssClass = "txt_formulario"
            txt_seccion8.CssClass = "txt_formulario"

        End If
    End Sub

    '*******************************************************************************************************************************************
    'Nombre:    s_limpiarControles
    'Parámetros: 
    'Descripción:   Limpia los controles input
    '*******************************************************************************************************************************************
    Public Overrides Sub s_limpiarControles()

        ' The five plain boxes are cleared through Text. The eight section controls are cleared
        ' through their Texto property, which the code reads and writes everywhere else too.
        txt_indicador.Text = ""
        txt_indicador_codigo.Text = ""
        txt_titulo.Text = ""
        txt_descripcion.Text = ""
        txt_cabecera.Text = ""
        ' Section controls use Texto, not Text.
        txt_seccion1.Texto = ""
        txt_seccion2.Texto = ""
        txt_seccion3.Texto = ""
        txt_seccion4.Texto = ""
        txt_seccion5.Texto = ""
        txt_seccion6.Texto = ""
        txt_seccion7.Texto = ""
        txt_seccion8.Texto = ""

    End Sub

    ''' <summary>
    ''' Establece el foco en el primer control input
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()
        ' The base focus logic runs first, then focus is moved to the indicator field by its
        ' client id.
        MyBase.Focus()
        SetFocus(txt_indicador.ClientID)

    End Sub

    '*******************************************************************************************************************************************
    'Nombre:    s_enlazar
    'Parámetros: 
    '       p_int_idRegistro: id del registro
    '*******************************************************************************************************************************************
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Nothing happens for ids of zero or less. The selected id, uid and form state keep their
        ' previous values.
        Dim l_rep_indicador As rep_indicador
        Dim l_bol_registroEditable As Boolean

        If p_int_idRegistro > 0 Then
            ' Loads the record as the current user, taken from web.f_int_usuarioActual.
            l_rep_indicador = New rep_indicador(p_int_idRegistro, web.f_int_usuarioActual)
            ' The selected id is stored before anything else, because s_guardarFormulario later
            ' uses it to choose between update and insert.
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_rep_indicador.f_str_getUid
            ' Editability is asked from Aplicacion using the record's uid and the table name
            ' "rep_indicador". The result is kept in m_bol_registroEditable and decides the form
            ' state below.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "rep_indicador")

            If Not m_bol_registroEditable Then
                ' Auxiliary data is loaded only for records that cannot be edited, that is, the
                ' ones that will be shown in view state.
                l_rep_indicador.f_str_enlazarAuxiliares()
            End If

            ' Copies every stored field into its input. Section values go through Texto, the same
            ' property that s_guardarFormulario reads back.
            txt_indicador.Text = l_rep_indicador.a_str_indicador
            txt_indicador_codigo.Text = l_rep_indicador.a_str_indicador_codigo
            l_bol_registroEditable = m_bol_registroEditable
            txt_titulo.Text = l_rep_indicador.a_str_titulo
            txt_descripcion.Text = l_rep_indicador.a_str_descripcion
            txt_cabecera.Text = l_rep_indicador.a_str_cabecera
            txt_seccion1.Texto = l_rep_indicador.a_str_seccion1
            txt_seccion2.Texto = l_rep_indicador.a_str_seccion2
            txt_seccion3.Texto = l_rep_indicador.a_str_seccion3
            txt_seccion4.Texto = l_rep_indicador.a_str_seccion4
            txt_seccion5.Texto = l_rep_indicador.a_str_seccion5
            txt_seccion6.Texto = l_rep_indicador.a_str_seccion6
            txt_seccion7.Texto = l_rep_indicador.a_str_seccion7
            txt_seccion8.Texto = l_rep_indicador.a_str_seccion8


            ' Example: id 7, editable, a_bln_puedeEditar true gives Insercion; editable but
            ' a_bln_puedeEditar false gives Constulta; not editable gives Constulta. The selected
            ' id was just set to a positive value, so the test for id 0 fails here.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insercion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insercion
                Else 'Se trata de visualizar un registro
                    a_enu_estadoFormulario = enu_estadoFormulario.Constulta
                End If
            Else 'Se trata de visualizar un registro
                ' A record that cannot be edited is always shown in view state, whatever the
                ' user's permissions.
                a_enu_estadoFormulario = enu_estadoFormulario.Constulta
            End If
        End If

    End Sub

    '*******************************************************************************************************************************************
    'Nombre:    s_guardarFormulario
    'Parámetros: 
    '*******************************************************************************************************************************************
    Public Sub s_guardarFormulario()
        Dim l_rep_indicador As rep_indicador
        Dim l_str_resultado As String = ""

        ' A selected id of 0 builds a new object. Any other id loads the bound record, and the
        ' input values below then overwrite what was loaded.
        l_rep_indicador = New rep_indicador(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        ' Every field is taken from the form as it stands, so any field left empty is saved as an
        ' empty string.
        l_rep_indicador.a_str_indicador = txt_indicador.Text
        l_rep_indicador.a_str_indicador_codigo = txt_indicador_codigo.Text
        l_rep_indicador.a_str_titulo = txt_titulo.Text
        l_rep_indicador.a_str_descripcion = txt_descripcion.Text
        l_rep_indicador.a_str_cabecera = txt_cabecera.Text
        l_rep_indicador.a_str_seccion1 = txt_seccion1.Texto
        l_rep_indicador.a_str_seccion2 = txt_seccion2.Texto
        l_rep_indicador.a_str_seccion3 = txt_seccion3.Texto
        l_rep_indicador.a_str_seccion4 = txt_seccion4.Texto
        l_rep_indicador.a_str_seccion5 = txt_seccion5.Texto
        l_rep_indicador.a_str_seccion6 = txt_seccion6.Texto
        l_rep_indicador.a_str_seccion7 = txt_seccion7.Texto
        l_rep_indicador.a_str_seccion8 = txt_seccion8.Texto



        ' A selected id of 0 means a new record, inserted with the licence and the current company
        ' for "rep_indicador". Otherwise the loaded record is updated.
        If a_int_idRegistroSeleccionado = 0 Then
            l_str_resultado = l_rep_indicador.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("rep_indicador"), Nothing)
        Else
            l_str_resultado = l_rep_indicador.f_strActualizar(Nothing)
        End If

        ' An empty result means success. Any other text is error detail, appended to the resource
        ' message and thrown, which stops the report update and the window close.
        If l_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        End If

        ' Guardamos el título del informe como el nombre del reporte
        Dim l_rep_reporte As New rep_reporte(l_rep_indicador.a_int_id_reporte, web.f_int_usuarioActual)
        ' The report is loaded with the indicator's a_int_id_reporte, read after the insert or
        ' update, and its name is set to the indicator's title.
        l_rep_reporte.a_str_reporte = l_rep_indicador.a_str_titulo
        l_str_resultado = l_rep_reporte.f_strActualizar(Nothing)
        ' A failed report update is thrown only when a report was actually loaded. With a report
        ' id of 0, the error text is ignored and saving goes on.
        If l_str_resultado <> "" AndAlso l_rep_reporte.a_int_id <> 0 Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        End If

        ' Reached only when both saves succeed. It asks the master page to run "window.close()" on
        ' the client. DirectCast throws InvalidCastException if the page's master is not
        ' website.samm_web.MasterPage.
        DirectCast(Me.Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close()", False)
    End Sub

    '********************************************************************************************
    'Nombre: f_str_obtenerFiltro
    'Descripción: Genera el filtro según los datos introducidos por el usuario
    '********************************************************************************************
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every filled field append " and ..." without checking whether
        ' it is the first condition.
        Dim l_str_filtro As String = "1=1"

        'generamos el filtro según los datos introducidos por el usuario
        If txt_indicador.Text <> "" Then
            ' Example: a title of "it's" adds " and [titulo] like '%it''s%'", a contains-match on
            ' that column with the quote doubled.
            l_str_filtro = l_str_filtro & " and [indicador] like '%" & f_str_escaparTexto(txt_indicador.Text) & "%'"
        End If

        If txt_indicador_codigo.Text <> "" Then
            ' Each later field adds the same kind of contains condition on its own bracketed
            ' column. Conditions are joined with "and", so a row must match every filled field.
            l_str_filtro = l_str_filtro & " and [indicador_codigo] like '%" & f_str_escaparTexto(txt_indicador_codigo.Text) & "%'"
        End If

        If txt_titulo.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [titulo] like '%" & f_str_escaparTexto(txt_titulo.Text) & "%'"
        End If

        If txt_descripcion.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [descripcion] like '%" & f_str_escaparTexto(txt_descripcion.Text) & "%'"
        End If

        If txt_cabecera.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [cabecera] like '%" & f_str_escaparTexto(txt_cabecera.Text) & "%'"
        End If

        ' Section filters read Texto from the section controls, the same value saved and bound
        ' elsewhere.
        If txt_seccion1.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [seccion1] like '%" & f_str_escaparTexto(txt_seccion1.Texto) & "%'"
        End If

        If txt_seccion2.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [seccion2] like '%" & f_str_escaparTexto(txt_seccion2.Texto) & "%'"
        End If

        If txt_seccion3.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [seccion3] like '%" & f_str_escaparTexto(txt_seccion3.Texto) & "%'"
        End If

        If txt_seccion4.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [seccion4] like '%" & f_str_escaparTexto(txt_seccion4.Texto) & "%'"
        End If

        If txt_seccion5.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [seccion5] like '%" & f_str_escaparTexto(txt_seccion5.Texto) & "%'"
        End If

        If txt_seccion6.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [seccion6] like '%" & f_str_escaparTexto(txt_seccion6.Texto) & "%'"
        End If

        If txt_seccion7.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [seccion7] like '%" & f_str_escaparTexto(txt_seccion7.Texto) & "%'"
        End If

        If txt_seccion8.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [seccion8] like '%" & f_str_escaparTexto(txt_seccion8.Texto) & "%'"
        End If

        ' With no field filled, the result is just "1=1", which matches every row.
        Return l_str_filtro
    End Function

    '********************************************************************************************
    'Nombre: f_str_escaparTexto
    'Descripción: Duplica las comillas simples del texto introducido por el usuario
    '********************************************************************************************
    Private Function f_str_escaparTexto(ByVal p_str_texto As String) As String
        ' Nothing is returned unchanged, so callers passing Nothing get Nothing back rather than
        ' an exception from Replace.
        If p_str_texto Is Nothing Then
            Return p_str_texto
        End If
        ' Each single quote becomes two, so "a'b" becomes "a''b" and stays inside the quoted
        ' literal built by f_str_obtenerFiltro.
        Return p_str_texto.Replace("'", "''")
    End Function

    '********************************************************************************************
    'Nombre: establecerToolTipAyuda
    '********************************************************************************************
    Private Sub establecerToolTipAyuda()
        ' Clicking or focusing a field calls the client-side s_mostrarBocadillo with the event and
        ' that field's help text from res_campoAyuda. The text is placed inside a single-quoted
        ' script string.
        txt_indicador.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_indicador & "')"
        txt_indicador.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_indicador & "')"
        ' Leaving the field or typing in it calls ocultar on the element "tbl_bocadillo", so the
        ' popup goes away once the user starts entering data.
        txt_indicador.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_indicador.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_indicador_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_indicador_codigo & "')"
        txt_indicador_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_indicador_codigo & "')"
        txt_indicador_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_indicador_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_titulo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_titulo & "')"
        txt_titulo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_titulo & "')"
        txt_titulo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_titulo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_descripcion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_descripcion & "')"
        txt_descripcion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_descripcion & "')"
        txt_descripcion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_descripcion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_cabecera.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_cabecera & "')"
        txt_cabecera.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_cabecera & "')"
        txt_cabecera.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cabecera.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The section controls take their help text through TextoBocadillo instead of raw script
        ' attributes.
        txt_seccion1.TextoBocadillo = (Resources.res_campoAyuda.rep_indicador_seccion1)
        txt_seccion2.TextoBocadillo = (Resources.res_campoAyuda.rep_indicador_seccion2)
        txt_seccion3.TextoBocadillo = (Resources.res_campoAyuda.rep_indicador_seccion3)
        txt_seccion4.TextoBocadillo = (Resources.res_campoAyuda.rep_indicador_seccion4)
        txt_seccion5.TextoBocadillo = (Resources.res_campoAyuda.rep_indicador_seccion5)
        txt_seccion6.TextoBocadillo = (Resources.res_campoAyuda.rep_indicador_seccion6)
        txt_seccion7.TextoBocadillo = (Resources.res_campoAyuda.rep_indicador_seccion7)
        txt_seccion8.TextoBocadillo = (Resources.res_campoAyuda.rep_indicador_seccion8)

    End Sub

    '********************************************************************************************
    'Nombre: quitarToolTipAyuda
    '********************************************************************************************
    Private Sub quitarToolTipAyuda()
        ' Only the onclick and onfocus handlers are emptied. The onblur and onkeypress handlers
        ' set by establecerToolTipAyuda stay on the inputs.
        txt_indicador.Attributes("onclick") = ""
        txt_indicador.Attributes("onfocus") = ""

        txt_indicador_codigo.Attributes("onclick") = ""
        txt_indicador_codigo.Attributes("onfocus") = ""

        txt_titulo.Attributes("onclick") = ""
        txt_titulo.Attributes("onfocus") = ""

        txt_descripcion.Attributes("onclick") = ""
        txt_descripcion.Attributes("onfocus") = ""

        txt_cabecera.Attributes("onclick") = ""
        txt_cabecera.Attributes("onfocus") = ""

        ' The section controls lose their help by having TextoBocadillo set to an empty string.
        txt_seccion1.TextoBocadillo = ("")
        txt_seccion2.TextoBocadillo = ("")
        txt_seccion3.TextoBocadillo = ("")
        txt_seccion4.TextoBocadillo = ("")
        txt_seccion5.TextoBocadillo = ("")
        txt_seccion6.TextoBocadillo = ("")
        txt_seccion7.TextoBocadillo = ("")
        txt_seccion8.TextoBocadillo = ("")

    End Sub

    '********************************************************************************************
    'Nombre: s_mostrarControlesBusqueda
    '********************************************************************************************
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    '********************************************************************************************
    'Nombre: s_ocultarControlesBusqueda
    '********************************************************************************************
    Private Sub s_ocultarControlesBusqueda()

    End Sub
End Class
End Namespace
