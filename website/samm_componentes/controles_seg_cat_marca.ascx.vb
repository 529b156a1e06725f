Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica
Imports website.samm_web.web
Imports website.Resources
Imports website.samm_web
Imports System.Web.UI

Namespace samm_componentes
Partial Public Class controles_seg_cat_marca
    Inherits formularioASCX

#Region "-------------------- ATRIBUTOS --------------------"

    ''' <summary>
    ''' Set by s_enlazar. It decides whether the loaded record can switch to edit mode.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#End Region

#Region "-------------------- EVENTOS --------------------"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' Setup runs only on the first request, not on postbacks.
        If Not IsPostBack Then

            'Inicializamos los controles

            s_inicializarControles()

        End If

    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click

        ' In view mode the button does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.EDICION Or _
           a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then

            ' The save runs first, so if it throws, the grid and the bar are not refreshed.
            s_guardarFormulario()

            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

            ' The master page must contain an UpdatePanel with the id upp_barra. Otherwise this
            ' line throws.
            CType(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If


    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

#End Region

#Region "-------------------- METODOS --------------------"

    Public Sub s_inicializarControles()

        'Filtramos para que el tercero fabricante solo muestre los terceros que son fabricantes.

        bus_tercero_fabricante.a_str_filtros = "esFabricante = 'True'"

        'asignamos los labels de la tabla de metadatos:  nombre de los campos y tablas

        lbl_marca.Text = res_metadata.cat_marca_marca
        lbl_marca_codigo.Text = res_metadata.cat_marca_marca_codigo
        lbl_id_tercero_fabricante.Text = res_metadata.cat_marca_id_tercero_fabricante

        vlsFormulario.HeaderText = res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' Se cambia el estado de los controles para que se puedan editar o no.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base state change runs first; the styles set below then override it for each state.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.VISUALIZACION Then
            s_ocultarControlesBusqueda()

            'Establecemos los estilos de los controles txt0
            txt_marca.CssClass = "txt_formulario_blo"
            txt_marca_codigo.CssClass = "txt_formulario_blo"
            bus_tercero_fabricante.CssClass = "_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.BUSQUEDA Then
            ' Search mode starts from empty fields, so the filter built later only holds what the
            ' user types.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            'Establecemos los estilos de los controles bus
            txt_marca.CssClass = "txt_formulario_bus"
            txt_marca_codigo.CssClass = "txt_formulario_bus"
            bus_tercero_fabricante.CssClass = "_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.EDICION Or _
          a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then
            s_ocultarControlesBusqueda()

            'Establecemos los estilos de los controles txt
            txt_marca.CssClass = "txt_formulario"
            txt_marca_codigo.CssClass = "txt_formulario"
            bus_tercero_fabricante.CssClass = ""
        End If

    End Sub

    ''' <summary>
    ''' Limpia los controles ASP del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub s_limpiarControles()

        txt_marca.Text = ""
        txt_marca_codigo.Text = ""
        bus_tercero_fabricante.s_limpiar()

    End Sub

    ''' <summary>
    ''' Sobreescribimos el foco que se establece por defecto en uno de los textbox del formulario.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()

        MyBase.Focus()

        ' This is called after the base Focus so the brand name field is the one that gets focus.
        SetFocus(txt_marca.ClientID)

    End Sub

    ''' <summary>
    ''' Enlaza los controles para mostrar el formulario con los datos 
    ''' </summary>
    ''' <param name="p_int_idRegistro">(System.Int32) Identificador del registro a cargar en el formulario</param>
    ''' <remarks></remarks>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' Ids of 0 or less leave the form and its state unchanged.
        If p_int_idRegistro > 0 Then


            Dim objCapaDatos As capadatos.samm_datos.cat_marca

            objCapaDatos = New capadatos.samm_datos.cat_marca(p_int_idRegistro, f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = objCapaDatos.f_str_getUid()

            ' Records that are not editable load their auxiliary texts, so the manufacturer is
            ' shown by name instead of by selected id.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_marca")
            If Not m_bol_registroEditable Then
                objCapaDatos.f_str_enlazarAuxiliares()
            End If

            'Enlazamos los controles con los valores recuperados
            txt_marca.Text = objCapaDatos.a_str_marca
            txt_marca_codigo.Text = objCapaDatos.a_str_marca_codigo

            'enlazamos el tercero

            If m_bol_registroEditable Then
                ' The text is cleared so the search control shows the selected id, not leftover
                ' text.
                bus_tercero_fabricante.ValorSeleccionado = objCapaDatos.a_int_id_tercero_fabricante
                bus_tercero_fabricante.a_str_texto = ""
            Else
                bus_tercero_fabricante.a_str_texto = objCapaDatos.a_str_tercero_fabricante_aux


            End If

            If m_bol_registroEditable Then

                If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.EDICION
                ElseIf (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then 'Si ya está creado y se tiene permiso de edición, mostramos el formulario para editarlo
                    a_enu_estadoFormulario = enu_estadoFormulario.EDICION
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.VISUALIZACION
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.VISUALIZACION

            End If

        End If

    End Sub

    Public Sub s_guardarFormulario()

        Dim objCapaDatos As capadatos.samm_datos.cat_marca = New capadatos.samm_datos.cat_marca(a_int_idRegistroSeleccionado, f_int_usuarioActual())

        Dim strMensaje As String = ""

        objCapaDatos.a_str_marca = txt_marca.Text
        objCapaDatos.a_str_marca_codigo = txt_marca_codigo.Text

        If bus_tercero_fabricante.ValorSeleccionado > 0 Then
            objCapaDatos.a_int_id_tercero_fabricante = bus_tercero_fabricante.ValorSeleccionado
        Else
            objCapaDatos.a_int_id_tercero_fabricante = 0
        End If

        ' An id of 0 means the record does not exist yet, so it is inserted; any other id is
        ' updated.
        If a_int_idRegistroSeleccionado = 0 Then
            'Creando un nuevo registro
            strMensaje = objCapaDatos.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)

            If strMensaje = "" AndAlso (Me.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR) Then
                ' This must run after f_strInsertar, because it copies the intermediate-table rows
                ' of a_int_idRegistroDuplicar onto the new id in objCapaDatos.a_int_id.
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_marca", a_int_idRegistroDuplicar, objCapaDatos.a_int_id, _
                                                                           f_int_usuarioActual(), f_str_empresaActual("cat_marca"), f_str_licencia(True))
            End If
        Else

            strMensaje = objCapaDatos.f_strActualizar(Nothing)

        End If

        ' A non-empty message means the save failed. The exception is raised before the selected
        ' id changes, so a failed insert keeps the id at 0.
        If strMensaje <> "" Then
            Throw New Exception(res_mensajes.errorGuardar & strMensaje)
        Else

            'Si el registro se está insertando por primera vez, actualizamos el código del format

            If (a_int_idRegistroSeleccionado <> objCapaDatos.a_int_id) Then

                ' Keeping the new id makes the next save update this record instead of inserting
                ' another one.
                a_int_idRegistroSeleccionado = objCapaDatos.a_int_id

                s_cambiarEstadoControles()

            End If

        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String

        Dim filtro As String

        ' The filter starts as "1=1" so every condition can be appended with " and ". For example,
        ' name O'Neil gives "1=1 and [marca] like '%O''Neil%'".
        filtro = "1=1"

        If txt_marca.Text <> "" Then
            ' Single quotes are doubled so the typed text stays inside the SQL string literal.
            filtro = filtro & " and [marca] like '%" & txt_marca.Text.Replace("'", "''") & "%'"
        End If

        If txt_marca_codigo.Text <> "" Then
            filtro = filtro & " and [marca_codigo] like '%" & txt_marca_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' Only -1 is treated as "no manufacturer chosen"; any other value, 0 included, adds an
        ' equality condition on the manufacturer id.
        If bus_tercero_fabricante.ValorSeleccionado <> -1 Then
            filtro = filtro & " and [id_tercero_fabricante] =" & bus_tercero_fabricante.ValorSeleccionado
        End If

        Return filtro

    End Function

#Region "Metodos auxiliares"

    ''' <summary>
    ''' Pone a los textbox del formulario el tooltip de ayuda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub establecerToolTipAyuda()

        ' The help text is placed inside a single-quoted JavaScript string, so the resource texts
        ' must not contain a single quote.
        txt_marca.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_marca_marca & "')"
        txt_marca.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_marca_marca & "')"
        txt_marca.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_marca.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_marca_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_marca_marca_codigo & "')"
        txt_marca_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_marca_marca_codigo & "')"
        txt_marca_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_marca_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_tercero_fabricante.textoBocadillo = res_campoAyuda.cat_marca_id_tercero_fabricante


    End Sub

    ''' <summary>
    ''' Quita el tooltip de ayuda a los textbox del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub quitarToolTipAyuda()

        txt_marca.Attributes("onclick") = ""
        txt_marca.Attributes("onfocus") = ""
        txt_marca_codigo.Attributes("onclick") = ""
        txt_marca_codigo.Attributes("onfocus") = ""

        bus_tercero_fabricante.textoBocadillo = ""

    End Sub

    ''' <summary>
    ''' Muestra los controles ASP para efectuar búsquedas
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Oculta los controles ASP para efectuar búsquedas
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region

#End Region


End Class
End Namespace
