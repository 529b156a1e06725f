Imports System.Data.Common
Imports capadatos
Imports samm_logica
Imports samm_logica.Aplicacion

Namespace samm_componentes
Partial Class controles_seg_cat_versionEquipo
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' This is only set by s_enlazar and stays False until a record with a positive id is bound.
    ''' </summary>
    Private m_bol_registroEditable As Boolean '// indica si el registro es editable por el usuario actual

#Region "Eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Label texts are set only on the first load. View state keeps them on postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>Inserta o actualiza los valores del formulario en la base datos</summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving runs only in the adicionando or duplicando state. s_enlazar also puts editable
        ' existing records into adicionando, so updates go through here too.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionando _
            Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando Then
            s_guardarFormulario()
            ' This is reached only if s_guardarFormulario did not throw, so a failed save never
            ' refreshes the grid.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' The master page must hold an UpdatePanel with the ID "upp_barra". If it doesn't, the
            ' CType result is Nothing and Update() throws NullReferenceException.
            CType(Me.Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>Activa o desactiva el despliegue de las ayudas en bocadillo </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If Me.chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Métodos"

    ''' <summary> Inicializa los controles del formulario con los textos de metadatos</summary>
    Sub s_inicializarControles()
        Me.lbl_versionEquipo.Text = Resources.res_metadata.cat_versionequipo_versionequipo
        Me.lbl_versionEquipo_codigo.Text = Resources.res_metadata.cat_versionequipo_versionequipo_codigo
        Me.lbl_id_catalogo_equipo.Text = Resources.res_metadata.cat_versionequipo_id_catalogo_equipo

        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base call runs first, so the CssClass values below are applied after whatever it
        ' sets.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.consultando Then
            s_ocultarControlesBusqueda()

            ' campos texto
            txt_versionEquipo.CssClass = "txt_formulario_blo"
            ' campos espinner
            txt_versionEquipo_codigo.CssClass = "txt_formulario_blo"
            ' campos auxiliares
            bus_catalogo_equipo.CssClass = "_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' Entering search clears the fields so that the filter starts empty.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            ' campos texto
            txt_versionEquipo.CssClass = "txt_formulario_bus"
            ' campos espinner
            txt_versionEquipo_codigo.CssClass = "txt_formulario_bus"
            ' campos auxiliares
            bus_catalogo_equipo.CssClass = "_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.adicionando _
            Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
            s_ocultarControlesBusqueda()

            ' campos texto
            txt_versionEquipo.CssClass = "txt_formulario"
            ' campos espinner
            txt_versionEquipo_codigo.CssClass = "txt_formulario"
            ' campos auxiliares
            bus_catalogo_equipo.CssClass = ""
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        ' campos texto
        txt_versionEquipo.Text = ""
        ' campos espinner
        txt_versionEquipo_codigo.Text = ""
        ' campos auxiliares
        bus_catalogo_equipo.s_limpiar()

    End Sub

    ''' <summary>
    ''' After the base call, client focus goes to the first field of the form.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' establecer el focus en el primer campo del formulario del registro.
        SetFocus(txt_versionEquipo.ClientID)
    End Sub

    ''' <summary>Carga en los controles del formulario los datos  del registro especificado por PK</summary>
    '''<param name="p_int_idRegistro">PK con el cual se crea el objeto a enlazar</param>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' Ids of 0 or less do nothing, and the form keeps its previous content and state.
        If p_int_idRegistro > 0 Then
            Dim lo_versionEquipo As capadatos.samm_datos.cat_versionEquipo
            lo_versionEquipo = New capadatos.samm_datos.cat_versionEquipo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' guardar el uid en la propiedad definida
            a_str_uid = lo_versionEquipo.f_str_getUid
            '// Se determina si el registro a modificar puede ser cambiado o no. El registro se puede cambiar cuando
            '// es de propiedad de la misma empresa que el usuario actual, ó es de una empresa hija en cuyo caso 
            '// es editable aunque no se puede borrar.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_versionEquipo")

            ' Auxiliary texts are only loaded for read-only records, which show the equipment as
            ' text instead of a selected value.
            If Not m_bol_registroEditable Then
                lo_versionEquipo.f_str_enlazarAuxiliares()
            End If


            txt_versionEquipo.Text = lo_versionEquipo.a_str_versionEquipo
            txt_versionEquipo_codigo.Text = lo_versionEquipo.a_str_versionEquipo_codigo

            If m_bol_registroEditable Then
                bus_catalogo_equipo.ValorSeleccionado = lo_versionEquipo.a_int_id_catalogo_equipo
                bus_catalogo_equipo.a_str_texto = ""
            Else
                bus_catalogo_equipo.a_str_texto = lo_versionEquipo.a_str_catalogo_equipo_aux
            End If

            '==> El formulario puede estar en modo ADICIONAR solo si el registro es editable.
            If m_bol_registroEditable Then
                ' An existing record with edit rights is opened in the adicionando state so that
                ' imbGuardar_Click will save it. Without edit rights it stays in consultando.
                If a_int_idRegistroSeleccionado = 0 And a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.adicionando
                ElseIf a_int_idRegistroSeleccionado > 0 And a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.adicionando
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consultando
                End If
            Else
                ' Si no es editable, el estado del formulario siempre es CONSULTANDO
                a_enu_estadoFormulario = enu_estadoFormulario.consultando
            End If
        End If
    End Sub

    ''' <summary>Guarda los datos del formulario para crear o actualizar un registro</summary> 
    Public Sub s_guardarFormulario()
        Dim lo_versionEquipo As capadatos.samm_datos.cat_versionEquipo
        Dim ls_error As String = ""

        ' With id 0 this builds a new record. Otherwise it works on the selected one, always for
        ' the current user.
        lo_versionEquipo = New capadatos.samm_datos.cat_versionEquipo(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

        ' campos texto
        lo_versionEquipo.a_str_versionEquipo = txt_versionEquipo.Text
        ' campos espinner
        lo_versionEquipo.a_str_versionEquipo_codigo = txt_versionEquipo_codigo.Text
        ' campos auxiliares
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            ' -1 means nothing is selected, so the property is left as the object already had it.
            lo_versionEquipo.a_int_id_catalogo_equipo = bus_catalogo_equipo.ValorSeleccionado
        End If

        If Me.a_int_idRegistroSeleccionado = 0 Then ' todos los controles se obtienen en la fila del control 
            ' An id of 0 means a new row, both when adding and when duplicating.
            ls_error = lo_versionEquipo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)

            ' verificar si toca duplicar las relaciones entre tablas no jerarquicas.
            If ls_error = "" AndAlso Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando Then
                ' This must follow the insert, because it needs the new key in
                ' lo_versionEquipo.a_int_id.
                f_str_duplicarRegistroEnIntermedias("cat_versionEquipo", Me.a_int_idRegistroDuplicar, lo_versionEquipo.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("cat_versionEquipo"), samm_web.web.f_str_licencia(True))
            End If


            ' This runs whatever f_strInsertar returned. Its message is appended, so errors from
            ' both steps reach the exception.
            ls_error += samm_logica.Catalogo.f_str_copiarDetalleANuevaVersion(lo_versionEquipo, samm_web.web.f_str_empresaActual("cat_varsionEquipo"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual)

        Else
            ls_error = lo_versionEquipo.f_strActualizar(Nothing)
        End If

        ' Any non-empty message aborts with an exception, so the caller skips its grid refresh.
        If ls_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + ls_error)
        Else
            ' After an insert the id goes from 0 to the new key. Storing it makes the next save
            ' call f_strActualizar instead of inserting a second row.
            If Me.a_int_idRegistroSeleccionado <> lo_versionEquipo.a_int_id Then
                Me.a_int_idRegistroSeleccionado = lo_versionEquipo.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    ''' <summary>Crea una cadena con el filtro SQL que corresponde con los valores dados en el formulario, para utilizarlo posteriormente en la consulta de los datos de la grilla y el info data.</summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting with "1=1" lets every condition begin with " and ". An empty form yields a
        ' filter that matches all rows.
        Dim ls_filtro As String = "1=1"

        ' campos texto
        If txt_versionEquipo.Text <> "" Then
            ' Doubling single quotes keeps the typed text inside the SQL literal. Any % or _ the
            ' user types still acts as a LIKE wildcard.
            ls_filtro += (" and [versionEquipo] like '%" + txt_versionEquipo.Text.Replace("'", "''") + "%'")
        End If
        ' campos espinner
        If txt_versionEquipo_codigo.Text <> "" Then
            ls_filtro += (" and [versionEquipo_codigo] like '%" + txt_versionEquipo_codigo.Text.Replace("'", "''") + "%'")
        End If
        ' campos auxiliares
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            ' With -1 (no selection) no equipment condition is added.
            ls_filtro += " and [id_catalogo.equipo] =" + bus_catalogo_equipo.ValorSeleccionado.ToString
        End If

        Return ls_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' campos texto
        txt_versionEquipo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_versionequipo_versionequipo + "')"
        txt_versionEquipo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_versionequipo_versionequipo + "')"
        txt_versionEquipo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_versionEquipo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' campos espinner
        txt_versionEquipo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_versionequipo_versionequipo_codigo + "')"
        txt_versionEquipo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_versionequipo_versionequipo_codigo + "')"
        txt_versionEquipo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_versionEquipo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' campos auxiliares
        bus_catalogo_equipo.textoBocadillo = Resources.res_campoAyuda.cat_versionequipo_id_catalogo_equipo
    End Sub

    ''' <summary>
    ''' Only onclick and onfocus are cleared. The onblur and onkeypress handlers that hide the
    ''' bubble stay in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' campos texto
        txt_versionEquipo.Attributes("onclick") = ""
        txt_versionEquipo.Attributes("onfocus") = ""

        ' campos espinner
        txt_versionEquipo_codigo.Attributes("onclick") = ""
        txt_versionEquipo_codigo.Attributes("onfocus") = ""

        ' campos auxiliares
        bus_catalogo_equipo.textoBocadillo = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region

End Class
End Namespace
