' User control for creating, editing, viewing and searching one equ_falla record, whose
' query-string value "f" picks either the failure variant ("f", type 1) or the cause variant ("c",
' type 2) for labels, help text, parent lookup filters and the saved type. On first load
' s_inicializarControles sets labels and limits the parent lookup bus_fallaPadre to the chosen
' type. s_enlazar loads a record and chooses between the insertar and consultar states. The save
' button then either stores the record through s_guardarFormulario or, in buscar state, sends the
' text of f_str_obtenerFiltro to the grid through OnActualizaGrilla. The inherited
' a_enu_estadoFormulario and a_int_idRegistroSeleccionado are shared by these methods, and
' s_cambiarEstadoControles restyles the fields and refilters the lookup to match them.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports website.samm_web
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing.Color

Namespace samm_componentes
Partial Class controles_seg_equ_falla
    Inherits formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from the loaded record's uid, and read only inside that same call to decide
    ''' whether the form may enter the insertar state or must stay in consultar.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean
#Region "Eventos Controles"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If (Not IsPostBack) Then
            s_inicializarControles()
        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Both new and existing records are saved in the insertar state, because s_enlazar also
        ' puts editable records into it. In buscar the same button applies the search instead, and
        ' in any other state the click does nothing.
        If (((a_enu_estadoFormulario = enu_estadoFormulario.insertar) Or (a_enu_estadoFormulario = enu_estadoFormulario.DuplicarInsertar))) Then

            s_guardarFormulario()
            ' An empty lblMensaje means success, because s_guardarFormulario writes its
            ' parent-validation message there and throws on data-layer errors, so the grid refresh
            ' and bar update only happen after a real save.
            If lblMensaje.Text = "" Then

                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                ' Asks the master page's update panel "upp_barra" to re-render during this partial
                ' postback.
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If

        Else
            If (a_enu_estadoFormulario = enu_estadoFormulario.buscar) Then
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
            End If
        End If
        

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (chb_ayudaCampo.Checked) Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

#End Region

#Region "Grillas"

#End Region

#Region "Sub Rutinas Publicas"
    'incializar los controles
    Public Sub s_inicializarControles()
        ' "c" gives cause labels and limits parent candidates to id_tipoFalla=2, and "f" gives
        ' failure labels and limits them to type 1. Any other value gets failure labels with no
        ' lookup filter or parameters. a_str_parametros hands the same f value on to the lookup.
        If Request.QueryString("f") = "c" Then
            'Modificación las etiquetas y el comportamiento de los controles para fallas tipo causa
            lbl_falla.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causa")
            lbl_falla_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaCodigo")
            lbl_id_fallaPadre.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaPadre")
            bus_fallaPadre.a_str_filtros = "id_tipoFalla=" & 2

            bus_fallaPadre.a_str_parametros = "f=c"


        ElseIf Request.QueryString("f") = "f" Then

            lbl_falla.Text = Resources.res_metadata.equ_falla_falla
            lbl_falla_codigo.Text = Resources.res_metadata.equ_falla_falla_codigo
            lbl_id_fallaPadre.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_falla_id_falla")
            bus_fallaPadre.a_str_filtros = "id_tipoFalla=" & 1

            bus_fallaPadre.a_str_parametros = "f=f"

        Else
            lbl_falla.Text = Resources.res_metadata.equ_falla_falla
            lbl_falla_codigo.Text = Resources.res_metadata.equ_falla_falla_codigo
            lbl_id_fallaPadre.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_falla_id_falla")
        End If
        ' Binding comes after the filter is set, so the lookup lists only parents of the matching
        ' type.
        bus_fallaPadre.s_enlazar()
        lbl_procedimiento.Text = Resources.res_metadata.equ_falla_procedimiento
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Runs the base state logic first, then clears any old message and gives each field a CSS
    ''' class by state: the "_blo" suffix when deleting, "_bus" when searching, and the plain class
    ''' when inserting or editing.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        lblMensaje.Text = ""

        If (a_enu_estadoFormulario = enu_estadoFormulario.eliminar) Then
            s_ocultarControlesBusqueda()
            'se cambian estilos cuando se está eliminando
            txt_falla.CssClass = "txt_formulario_blo"
            txt_falla_codigo.CssClass = "txt_formulario_blo"
            bus_fallaPadre.CssClass = "_blo"
            txt_procedimiento.CssClass = "txt_formulario_blo"
        End If


        If (a_enu_estadoFormulario = enu_estadoFormulario.buscar) Then
            ' The fields are cleared so that search criteria start empty rather than holding the
            ' last record's values.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            'se cambian estilos cuando se está buscando
            txt_falla.CssClass = "txt_formulario_bus"
            txt_falla_codigo.CssClass = "txt_formulario_bus"
            bus_fallaPadre.CssClass = "_bus"
            txt_procedimiento.CssClass = "txt_formulario_bus"
        End If

        If (a_enu_estadoFormulario = enu_estadoFormulario.insertar Or a_enu_estadoFormulario = enu_estadoFormulario.DuplicarInsertar) Then
            s_ocultarControlesBusqueda()
            'se cambian estilos cuando se está insertando
            txt_falla.CssClass = "txt_formulario"
            txt_falla_codigo.CssClass = "txt_formulario"
            bus_fallaPadre.CssClass = ""
            txt_procedimiento.CssClass = "txt_formulario"
            If Request.QueryString("f") = "f" Then
                ' The current record is left out of the parent candidates so it cannot be chosen
                ' as its own parent. For example, editing failure id 7 gives "id<>7 and
                ' id_tipoFalla=1", while a new record has id 0 in the filter.
                bus_fallaPadre.a_str_filtros = "id<>" & a_int_idRegistroSeleccionado & " and id_tipoFalla=" & 1
            ElseIf Request.QueryString("f") = "c" Then
                bus_fallaPadre.a_str_filtros = "id<>" & a_int_idRegistroSeleccionado & " and id_tipoFalla=" & 2
            Else
                bus_fallaPadre.a_str_filtros = "id<>" & a_int_idRegistroSeleccionado
            End If

            bus_fallaPadre.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' Resets every input and the message, and bus_fallaPadre.s_limpiar clears the parent lookup.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_falla.Text = ""
        txt_falla_codigo.Text = ""
        bus_fallaPadre.s_limpiar()
        txt_procedimiento.Texto = ""
        lblMensaje.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the falla text box through its client id.
        SetFocus(txt_falla.ClientID)

    End Sub

    ''' <summary>
    ''' An id of zero or less does nothing, so the form keeps its current values and state.
    ''' Otherwise the record is loaded, its id and uid are stored for later saves, and
    ''' Aplicacion.f_bol_registroEditable decides from the uid whether it may be edited.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If (p_int_idRegistro > 0) Then

            Dim l_equ_falla = New capadatos.samm_datos.equ_falla(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_equ_falla.f_str_getUid()


            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "equ_falla")

            If (Not m_bol_registroEditable) Then
                ' Auxiliary data is bound only for read-only records, before their fields are
                ' copied into the controls.
                l_equ_falla.f_str_enlazarAuxiliares()
            End If

            txt_falla.Text = l_equ_falla.a_str_falla
            txt_falla_codigo.Text = l_equ_falla.a_str_falla_codigo
            ' The selected value is set before binding so the lookup shows the stored parent.
            bus_fallaPadre.ValorSeleccionado = l_equ_falla.a_int_id_falla
            bus_fallaPadre.s_enlazar()
            txt_procedimiento.Texto = l_equ_falla.a_str_procedimiento

            ' Since the id is positive here, an editable record enters insertar only when
            ' a_bln_puedeEditar allows it, and otherwise the form falls back to consultar.
            If (m_bol_registroEditable) Then
                If (a_int_idRegistroSeleccionado = 0 And a_bln_puedeCrear) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertar

                ElseIf (a_int_idRegistroSeleccionado > 0 And a_bln_puedeEditar) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consultar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consultar
            End If

        End If

    End Sub

    Public Sub s_guardarFormulario()

        ' Builds the entity from the selected id, which is 0 for a new record, so the stored
        ' parent used in the check below comes from the database when editing.
        Dim l_equ_falla = New capadatos.samm_datos.equ_falla(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim l_str_mensaje As String = ""
        l_equ_falla.a_str_falla = txt_falla.Text
        l_equ_falla.a_str_falla_codigo = txt_falla_codigo.Text


        Dim l_bol_esPadreValido As Boolean
        ' OrElse stops at the first true case: a new record, an unchanged parent, or approval from
        ' Equipo.f_bol_validarAgregadoFallaPadre. For example, editing id 7 with stored parent 3
        ' and lookup value 3 skips the call, while lookup value 5 asks for approval.
        l_bol_esPadreValido = (a_int_idRegistroSeleccionado = 0) _
            OrElse (a_int_idRegistroSeleccionado <> 0 And l_equ_falla.a_int_id_falla = bus_fallaPadre.ValorSeleccionado) _
            OrElse CBool(Equipo.f_bol_validarAgregadoFallaPadre(bus_fallaPadre.ValorSeleccionado, a_int_idRegistroSeleccionado, web.f_str_empresaActual("equ_falla")))

        If (l_bol_esPadreValido) Then
            ' -1 is the lookup's "no selection" value, and in that case the entity keeps the
            ' parent it already had.
            If (bus_fallaPadre.ValorSeleccionado <> -1) Then
                l_equ_falla.a_int_id_falla = bus_fallaPadre.ValorSeleccionado
            End If
            l_equ_falla.a_str_procedimiento = txt_procedimiento.Texto

            ' Type 2 is stored only for "c", and every other value stores type 1.
            If Request.QueryString("f") = "f" Then
                l_equ_falla.a_int_id_tipoFalla = 1
            ElseIf Request.QueryString("f") = "c" Then
                l_equ_falla.a_int_id_tipoFalla = 2
            Else
                l_equ_falla.a_int_id_tipoFalla = 1
            End If

            ' Id 0 means insert. With DuplicarInsertar, the rows in intermediate tables tied to
            ' a_int_idRegistroDuplicar are copied to the newly assigned id.
            If (a_int_idRegistroSeleccionado = 0) Then
                l_str_mensaje = l_equ_falla.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                If (a_enu_estadoFormulario = enu_estadoFormulario.DuplicarInsertar) Then
                    Aplicacion.f_str_duplicarRegistroEnIntermedias("equ_falla", a_int_idRegistroDuplicar, l_equ_falla.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("equ_falla"), web.f_str_licencia(True))

                End If

            Else
                l_str_mensaje = l_equ_falla.f_strActualizar(Nothing)
            End If
            ' A non-empty message from the data layer becomes an exception prefixed with
            ' errorGuardar, so lblMensaje is not updated in that case.
            If (l_str_mensaje <> "") Then
                Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_mensaje)
            End If
            ' After an insert the entity has a new id, which is stored so the next save updates
            ' instead of inserting. s_cambiarEstadoControles is then run again so the lookup
            ' filter leaves out the new id.
            If a_int_idRegistroSeleccionado <> l_equ_falla.a_int_id Then
                a_int_idRegistroSeleccionado = l_equ_falla.a_int_id
                s_cambiarEstadoControles()
            End If
        ElseIf (Request.QueryString("f") = "c") Then
            ' The parent is not valid, so nothing is saved and a message fitting the variant is
            ' shown. Because that message is non-empty, imbGuardar_Click skips the grid refresh.
            l_str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "causaPadreNoValido")
        Else
            l_str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "fallaPadreNoValido")
        End If
        lblMensaje.Text = l_str_mensaje

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets each criterion be added as " and ...". Text fields match as substrings with
        ' single quotes doubled, so "O'Ring" becomes "[falla] like '%O''Ring%'". The parent must
        ' match exactly unless it is -1.
        Dim l_str_filtro As String = "1=1"
        If txt_falla.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [falla] like '%" & Replace(txt_falla.Text, "'", "''") & "%'"
        End If

        If txt_falla_codigo.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [falla_codigo] like '%" & Replace(txt_falla_codigo.Text, "'", "''") & "%'"
        End If
        'validando si es vacio y la cadena es -1
        If bus_fallaPadre.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [id_falla] =" & bus_fallaPadre.ValorSeleccionado
        End If

        If txt_procedimiento.Texto <> "" Then
            l_str_filtro = l_str_filtro & " and [procedimiento] like '%" & Replace(txt_procedimiento.Texto, "'", "''") & "%'"
        End If

        Return l_str_filtro
    End Function

#End Region

#Region "Funciones Privadas"
    ''' <summary>
    ''' The onclick and onfocus handlers show a help bubble with resource text chosen by variant,
    ''' and blur or keypress hide 'tbl_bocadillo'. The "c" branch reads its text from
    ''' res_etiquetas_equ, while the others read from res_campoAyuda.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        If Request.QueryString("f") = "f" Then
            txt_falla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla & "')"
            txt_falla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla & "')"
            txt_falla.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_falla_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla_codigo & "')"
            txt_falla_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla_codigo & "')"
            txt_falla_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            bus_fallaPadre.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_falla_id_falla")

            txt_procedimiento.TextoBocadillo = Resources.res_campoAyuda.equ_falla_procedimiento

        ElseIf Request.QueryString("f") = "c" Then
            'cambiado la creacion de ayuda del meta data al etiquetas form/Controles
            txt_falla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaAyuda") & "')"
            txt_falla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaAyuda") & "')"
            txt_falla.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_falla_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaCodigoAyuda") & "')"
            txt_falla_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaCodigoAyuda") & "')"
            txt_falla_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            bus_fallaPadre.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaPadreAyuda")

            txt_procedimiento.TextoBocadillo = Resources.res_campoAyuda.equ_falla_procedimiento
        Else
            txt_falla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla & "')"
            txt_falla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla & "')"
            txt_falla.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_falla_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla_codigo & "')"
            txt_falla_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla_codigo & "')"
            txt_falla_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            bus_fallaPadre.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_falla_id_falla")

            txt_procedimiento.TextoBocadillo = Resources.res_campoAyuda.equ_falla_procedimiento
        End If
    End Sub

    ''' <summary>
    ''' Only the onclick and onfocus handlers are emptied. The onblur and onkeypress handlers stay,
    ''' and they only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_falla.Attributes("onclick") = ""
        txt_falla.Attributes("onfocus") = ""


        txt_falla_codigo.Attributes("onclick") = ""
        txt_falla_codigo.Attributes("onfocus") = ""

        bus_fallaPadre.textoBocadillo = ""

        txt_procedimiento.TextoBocadillo = ""

    End Sub

    Private Sub s_controlesEdicion()
        ' Rebinds the parent lookup with whatever filter it currently holds.
        bus_fallaPadre.s_enlazar()
    End Sub

    Private Sub s_quitarPropiedadesEdicion()

    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region

End Class
End Namespace
