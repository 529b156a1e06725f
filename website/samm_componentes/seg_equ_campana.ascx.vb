Imports samm_logica.ayudas
Imports samm_logica
Imports capadatos

Namespace samm_componentes
    Partial Public Class controles_seg_equ_campana
        Inherits samm_web.formularioASCX

        ''' <summary>
        ''' Set by s_enlazar for each loaded record. It stays False until a record is bound.
        ''' </summary>
        Private m_bol_registroEditable As Boolean


#Region "Metodos de pagina"

        Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

            ' Labels are filled only on first load; after that, view state keeps them across
            ' postbacks.
            If Not IsPostBack Then

                s_inicializarControles()

            End If

        End Sub

        ''' <summary>
        ''' Al hacer click en el boton guardar
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

            ' Saving happens only in Creando or Duplicando, and editing an existing record is also
            ' Creando. In Buscando the button sends a filter instead, and in Consultando it does
            ' nothing.
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.Creando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then

                s_guardarFormulario()

                'Debe ir en unas lineas como estas siempre que se esté en el proceso de creacion de un registro 
                Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
                ' After a create, the grid reloads and the master page's upp_barra panel is
                ' refreshed as well.
                CType(Me.Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()

            ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then

                ' In search mode the button does not save. It hands the built filter to the grid.
                Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

            End If

        End Sub

        ''' <summary>
        ''' Al hacer click para mostrar la ayuda de los campos
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

            If chb_ayudaCampo.Checked Then

                establecerToolTipAyuda()

            Else

                'cuando no hay que mostrar ayuda 
                quitarToolTipAyuda()

            End If

        End Sub

#End Region

#Region "Metodos exclusivos del control"

        ''' <summary>
        ''' Inicializar valores de metadatos en controles
        ''' </summary>
        ''' <remarks>Este metodo permite jalar metadatos hacia los controles de la pagina segun idioma seleccionado</remarks>
        Public Sub s_inicializarControles()

            lbl_campana.Text = Resources.res_metadata.equ_campana_campana
            lbl_campana_codigo.Text = Resources.res_metadata.equ_campana_campana_codigo
            lbl_id_tercero.Text = Resources.res_metadata.equ_campana_id_tercero
            lbl_id_catalogo_tempario.Text = Resources.res_metadata.equ_campana_id_catalogo_tempario
            lbl_detalleCampana.Text = Resources.res_metadata.equ_campana_detallecampana
            lbl_fechaInicio_ff.Text = Resources.res_metadata.equ_campana_fechainicio_ff
            lbl_fechafin_ff.Text = Resources.res_metadata.equ_campana_fechafin_ff
            lbl_activo.Text = Resources.res_metadata.equ_campana_activo

            vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        End Sub

#End Region

#Region "Metodos de formularioASCX"

        ''' <summary>
        ''' Sobreescritura del metodo que cambia de estado los controles del formulario dependiendo del estado del formulario
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub s_cambiarEstadoControles()

            ' The base state handling runs first, then the per-state styles and required flags
            ' below override it.
            MyBase.s_cambiarEstadoControles()

            If Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultando Then

                Me.s_ocultarControlesBusqueda()
                ' Required flags are turned off in read-only mode, where nothing is submitted for
                ' saving.
                Me.s_quitarPropiedadesEdicion()
                'Se modifican los controles 

                txt_campana.CssClass = "txt_formulario_blo"
                txt_campana_codigo.CssClass = "txt_formulario_blo"
                bus_tercero.CssClass = "_blo"
                bus_catalogo_tempario.CssClass = "_blo"
                txt_detalleCampana.CssClass = "txt_formulario_blo"
                fec_fechaInicio_ff.CssClass = "txt_fecha_blo"
                fec_fechaInicio_ff.CssClassHora = "txt_hora_blo"
                fec_fechafin_ff.CssClass = "txt_fecha_blo"
                fec_fechafin_ff.CssClassHora = "txt_hora_blo"
                rbl_activo.CssClass = "rbl_blo"

            End If

            If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then

                ' Fields are cleared before search mode so that values from a shown record do not
                ' become filter criteria.
                s_limpiarControles()

                Me.s_mostrarControlesBusqueda()
                ' Required flags are turned off so the date and tempario validators do not block a
                ' partial search.
                Me.s_quitarPropiedadesEdicion()
                'Se modifican los controles 

                txt_campana.CssClass = "txt_formulario_bus"
                txt_campana_codigo.CssClass = "txt_formulario_bus"
                bus_tercero.CssClass = "_bus"
                bus_catalogo_tempario.CssClass = "_bus"
                txt_detalleCampana.CssClass = "txt_formulario_bus"
                fec_fechaInicio_ff.CssClass = "txt_fecha_bus"
                fec_fechaInicio_ff.CssClassHora = "txt_hora_bus"
                fec_fechafin_ff.CssClass = "txt_fecha_bus"
                fec_fechafin_ff.CssClassHora = "txt_hora_bus"
                rbl_activo.CssClass = "rbl_bus"
            End If

            If Me.a_enu_estadoFormulario = enu_estadoFormulario.Creando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
                Me.s_ocultarControlesBusqueda()
                Me.s_controlesEdicion()
                'Se modifican los controles 

                txt_campana.CssClass = "txt_formulario"
                txt_campana_codigo.CssClass = "txt_formulario"
                bus_tercero.CssClass = ""
                bus_catalogo_tempario.CssClass = ""
                txt_detalleCampana.CssClass = "txt_formulario"
                fec_fechaInicio_ff.CssClass = "txt_fecha"
                fec_fechaInicio_ff.CssClassHora = "txt_hora"
                fec_fechafin_ff.CssClass = "txt_fecha"
                fec_fechafin_ff.CssClassHora = "txt_hora"
                rbl_activo.CssClass = "rbl"
            End If

        End Sub

        ''' <summary>
        ''' Limpiar controles del formulario
        ''' </summary>
        ''' <remarks>Permite limpiar los controles usados en caso que se desee buscar</remarks>
        Public Overrides Sub s_limpiarControles()

            txt_campana.Text = ""
            txt_campana_codigo.Text = ""
            bus_tercero.s_limpiar()
            bus_catalogo_tempario.s_limpiar()
            txt_detalleCampana.Texto = ""
            fec_fechaInicio_ff.FechaSeleccionada = Nothing
            fec_fechafin_ff.FechaSeleccionada = Nothing
            ' Setting SelectedValue to Nothing leaves no option selected, so the filter skips the
            ' activo condition.
            rbl_activo.SelectedValue = Nothing

        End Sub

        ''' <summary>
        ''' Lleva el foco al formulario
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub Focus()

            MyBase.Focus()
            ' Focus is moved to the campaign name box through its client id.
            Me.SetFocus(Me.txt_campana.ClientID)

        End Sub

        ''' <summary>
        ''' Carga en el formulario el registro indicado
        ''' </summary>
        ''' <param name="p_int_idRegistro">Identificador del registro a mostrar en el formulario</param>
        ''' <remarks>Enlazar los controles con las propiedades del objeto seleccionado</remarks>
        Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

            ' Ids of 0 or less leave the form untouched.
            If p_int_idRegistro > 0 Then

                Dim l_equ_campana As New samm_datos.equ_campana(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
                a_int_idRegistroSeleccionado = p_int_idRegistro
                a_str_uid = l_equ_campana.f_str_getUid

                'verifica si el registro puede ser editado por el usuario
                m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "equ_campana")

                ' Display texts for foreign keys are loaded only for read-only records. Editable
                ' records bind the ids instead.
                If m_bol_registroEditable = False Then
                    'acá se pueden llamar los valores para mostrar en pantalla 
                    'de llaves foráneas u otros que se quieran usar para formularios de únicamente lectura
                    l_equ_campana.f_str_enlazarAuxiliares()
                End If

                'columnas de tipo varchar
                txt_campana.Text = l_equ_campana.a_str_campana
                txt_campana_codigo.Text = l_equ_campana.a_str_campana_codigo

                'llaves foráneas
                If m_bol_registroEditable Then
                    'seleccion del tercero 
                    bus_tercero.ValorSeleccionado = l_equ_campana.a_int_id_tercero
                    bus_tercero.a_str_texto = ""
                Else
                    'texto auxiliar
                    bus_tercero.a_str_texto = l_equ_campana.a_str_tercero_aux
                End If


                If m_bol_registroEditable Then
                    'seleccion del catálogo_tempario 
                    bus_catalogo_tempario.ValorSeleccionado = l_equ_campana.a_int_id_catalogo_tempario
                    bus_catalogo_tempario.a_str_texto = ""
                Else
                    'texto auxiliar
                    bus_catalogo_tempario.a_str_texto = l_equ_campana.a_str_catalogo_tempario_aux
                End If



                'columnas de tipo text
                txt_detalleCampana.Texto = l_equ_campana.a_str_detalleCampana

                'columnas de tipo date
                fec_fechaInicio_ff.FechaSeleccionada = l_equ_campana.a_dat_fechaInicio_ff
                fec_fechafin_ff.FechaSeleccionada = l_equ_campana.a_dat_fechafin_ff

                'columnas de tipo boolean
                If l_equ_campana.a_bol_activo Then
                    ' "1"/"0" are the same values that CBool parses on save and that the search
                    ' filter uses.
                    rbl_activo.SelectedValue = "1"
                Else
                    rbl_activo.SelectedValue = "0"
                End If


                ' Editing an existing record also uses the Creando state, so the save button works
                ' for it. s_guardarFormulario then tells insert from update only by whether
                ' a_int_idRegistroSeleccionado is 0.
                If m_bol_registroEditable Then
                    If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                        a_enu_estadoFormulario = enu_estadoFormulario.Creando
                    ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        'se puede editar cuando hay registro seleccionado 
                        a_enu_estadoFormulario = enu_estadoFormulario.Creando
                    Else
                        'no se puede editar cuando hay registro seleccionado 
                        a_enu_estadoFormulario = enu_estadoFormulario.Consultando
                    End If
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultando
                End If


            End If

        End Sub

        ''' <summary>
        ''' Permite realizar validaciones antes de enviar los valores a una capa inferior
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub s_guardarFormulario()

            Dim l_equ_campana As New samm_datos.equ_campana(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            Dim l_str_resultadoGuardar As String = ""

            'columnas de tipo texto, numerico y fechas
            l_equ_campana.a_str_campana = txt_campana.Text
            l_equ_campana.a_str_campana_codigo = txt_campana_codigo.Text


            'llaves foraneas
            If bus_tercero.ValorSeleccionado <> -1 Then

                l_equ_campana.a_int_id_tercero = bus_tercero.ValorSeleccionado

            End If


            'columnas de tipo texto, numerico y fechas
            l_equ_campana.a_str_detalleCampana = txt_detalleCampana.Texto


            'columnas de tipo fecha
            If fec_fechaInicio_ff.Texto <> "" Then
                l_equ_campana.a_dat_fechaInicio_ff = fec_fechaInicio_ff.FechaSeleccionada
            End If


            'columnas de tipo fecha
            If fec_fechafin_ff.Texto <> "" Then
                l_equ_campana.a_dat_fechafin_ff = fec_fechafin_ff.FechaSeleccionada
            End If


            'columnas de tipo boolean
            If rbl_activo.SelectedValue <> Nothing Then

                l_equ_campana.a_bol_activo = CBool(rbl_activo.SelectedValue)

            End If


            'inserta nuevo registro
            If a_int_idRegistroSeleccionado = 0 Then

                ' The tempario id is passed ByRef, so the new catalog row's id is written into the
                ' campaign before the campaign insert runs, or -1 if the catalog insert failed. On
                ' that failure the campaign is not inserted, and the error text falls through to
                ' the exception below.
                l_str_resultadoGuardar = f_str_insertarTempario(l_equ_campana.a_int_id_catalogo_tempario)

                If l_str_resultadoGuardar = "" Then
                    l_str_resultadoGuardar = l_equ_campana.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)

                    If l_str_resultadoGuardar = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then

                        ' This must run after the insert, because it needs the new a_int_id as the
                        ' target for the rows copied from a_int_idRegistroDuplicar.
                        Aplicacion.f_str_duplicarRegistroEnIntermedias("equ_campana", Me.a_int_idRegistroDuplicar _
                                                                       , l_equ_campana.a_int_id, samm_web.web.f_int_usuarioActual _
                                                                       , samm_web.web.f_str_empresaActual("equ_campana"), samm_web.web.f_str_licencia(True))

                    End If
                End If

            Else
                'modificar registros existentes
                If bus_catalogo_tempario.ValorSeleccionado <> -1 Then
                    l_equ_campana.a_int_id_catalogo_tempario = bus_catalogo_tempario.ValorSeleccionado
                End If
                l_str_resultadoGuardar = l_equ_campana.f_strActualizar(Nothing)

            End If

            ' A non-empty result from insert or update is an error message. It is thrown with the
            ' generic save error as a prefix.
            If l_str_resultadoGuardar <> "" Then

                Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultadoGuardar)

            Else

                ' Only a fresh insert changes the id (0 to the new one). Controls are refreshed
                ' then so later saves take the update branch.
                If a_int_idRegistroSeleccionado <> l_equ_campana.a_int_id Then

                    a_int_idRegistroSeleccionado = l_equ_campana.a_int_id
                    s_cambiarEstadoControles()

                End If

            End If

        End Sub

        ''' <summary>
        ''' Inserts a catalog row named after the campaign. Returns "" on success and sets
        ''' p_int_idTempario to its id; otherwise returns the error text and sets p_int_idTempario
        ''' to -1.
        ''' </summary>
        Public Function f_str_insertarTempario(ByRef p_int_idTempario As Integer) As String

            Dim l_cta_cta_catalogo_tempario As New capadatos.samm_datos.cat_catalogo_tempario(samm_web.web.f_int_usuarioActual)

            ' Every campaign created here gets its own catalog row with subtype 10 and the
            ' campaign name as both catalog fields.
            l_cta_cta_catalogo_tempario.a_int_id_subTipoCatalogo = 10
            l_cta_cta_catalogo_tempario.a_str_catalogo = txt_campana.Text
            l_cta_cta_catalogo_tempario.a_str_catalogo_tempario = txt_campana.Text

            f_str_insertarTempario = l_cta_cta_catalogo_tempario.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("equ_campana"), Nothing)

            If f_str_insertarTempario = "" Then

                p_int_idTempario = l_cta_cta_catalogo_tempario.a_int_id

            Else

                p_int_idTempario = -1


            End If

            l_cta_cta_catalogo_tempario = Nothing

            'finaliza el método
            Return f_str_insertarTempario

        End Function

#End Region

#Region "Metodos de busqueda"

        ''' <summary>
        ''' Funcion que se usa para obtener el filtro de la consulta de busqueda del formulario
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function f_str_obtenerFiltro() As String

            ' "1=1" lets every condition be appended with " and". With no criteria the filter
            ' matches all rows.
            Dim l_str_filtro As String = "1=1"

            'columnas de tipo texto
            If txt_campana.Text <> "" Then
                ' Single quotes are doubled for the SQL literal, for example x'y becomes like
                ' '%x''y%'.
                l_str_filtro = l_str_filtro & " and [campana] like '%" & Replace(Me.txt_campana.Text, "'", "''") & "%'"
            End If


            'columnas de tipo texto
            If txt_campana_codigo.Text <> "" Then
                l_str_filtro = l_str_filtro & " and [campana_codigo] like '%" & Replace(Me.txt_campana_codigo.Text, "'", "''") & "%'"
            End If


            'llaves foraneas
            If bus_tercero.ValorSeleccionado <> -1 Then
                ' The id is numeric, so no quoting is needed. -1 means no filter on this key.
                l_str_filtro = l_str_filtro & " and [id_tercero] =" & bus_tercero.ValorSeleccionado
            End If


            'llaves foraneas
            If bus_catalogo_tempario.ValorSeleccionado <> -1 Then
                l_str_filtro = l_str_filtro & " and [id_catalogo.tempario] =" & bus_catalogo_tempario.ValorSeleccionado
            End If


            'columnas de tipo texto
            If txt_detalleCampana.Texto <> "" Then
                l_str_filtro = l_str_filtro & " and [detalleCampana] like '%" & Replace(Me.txt_detalleCampana.Texto, "'", "''") & "%'"
            End If


            'columnas de tipo fecha
            If fec_fechaInicio_ff.Texto <> "" Then
                ' The main date field is the lower bound and the _bus field is the upper bound.
                ' Style 103 reads dd/mm/yyyy, which matches the Format pattern. The time of day is
                ' dropped, so the bound is midnight of that day.
                l_str_filtro = l_str_filtro & " and [fechaInicio_ff] >= convert(smalldatetime, '" & Format(fec_fechaInicio_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If
            If fec_fechaInicio_ff_bus.Texto <> "" Then
                l_str_filtro = l_str_filtro & " and [fechaInicio_ff] <= convert(smalldatetime, '" & Format(fec_fechaInicio_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If


            'columnas de tipo fecha
            If fec_fechafin_ff.Texto <> "" Then
                ' Same range rule as the start date: the main field is "from" and the _bus field
                ' is "to", both compared at midnight.
                l_str_filtro = l_str_filtro & " and [fechafin_ff] >= convert(smalldatetime, '" & Format(fec_fechafin_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If
            If fec_fechafin_ff_bus.Texto <> "" Then
                l_str_filtro = l_str_filtro & " and [fechafin_ff] <= convert(smalldatetime, '" & Format(fec_fechafin_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If


            'columnas de tipo boolean
            If rbl_activo.SelectedValue <> "" Then
                ' The value is "1" or "0" from the radio list and goes in unquoted as a bit
                ' comparison.
                l_str_filtro = l_str_filtro & " and [activo] = " & rbl_activo.SelectedValue
            End If


            Return l_str_filtro

        End Function

#End Region

#Region "Metodos privados"

        ''' <summary>
        ''' Este método hace que se muestre un bocadillo de ayuda para los campos del formulario
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub establecerToolTipAyuda()

            'eventos para campos de tipo cadena de texto 
            txt_campana.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_campana & "')"
            ' The help text is placed inside a single-quoted JavaScript string.
            txt_campana.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_campana & "')"
            ' The bubble hides on blur or on any keypress.
            txt_campana.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_campana.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
 

            'eventos para campos de tipo cadena de texto 
            txt_campana_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_campana_codigo & "')"
            txt_campana_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_campana_codigo & "')"
            txt_campana_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_campana_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
 

            'eventos para llaves foraneas
            bus_tercero.textoBocadillo = Resources.res_campoAyuda.equ_campana_id_tercero


            bus_catalogo_tempario.textoBocadillo = Resources.res_campoAyuda.equ_campana_id_catalogo_tempario


            'eventos para campos de tipo cadena de texto 
            txt_detalleCampana.TextoBocadillo = Resources.res_campoAyuda.equ_campana_detallecampana

            'eventos para campos de fecha 
            fec_fechaInicio_ff.TextoBocadillo = Resources.res_campoAyuda.equ_campana_fechainicio_ff


            'eventos para campos de fecha 
            fec_fechafin_ff.TextoBocadillo = Resources.res_campoAyuda.equ_campana_fechafin_ff


            'eventos para campos boleanos 
            rbl_activo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_activo & "')"
            rbl_activo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_campana_activo & "')"
            ' While the pointer is over the list, document.onmousedown is cleared so a click does
            ' not hide the bubble. It is restored on mouseout.
            rbl_activo.Attributes("onmouseover") = "document.onmousedown = null;"
            rbl_activo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"


        End Sub

        ''' <summary>
        ''' Este metodo quita el bocadillo de ayuda que muestra información de las columnas usada en el formulario 
        ''' </summary> 
        ''' <remarks></remarks>
        Private Sub quitarToolTipAyuda()

            'elimina mensaje de ayuda 
            txt_campana.Attributes("onclick") = ""
            ' Only the show handlers are removed. The onblur and onkeypress handlers stay, and
            ' they only hide the bubble.
            txt_campana.Attributes("onfocus") = ""
 

            'elimina mensaje de ayuda 
            txt_campana_codigo.Attributes("onclick") = ""
            txt_campana_codigo.Attributes("onfocus") = ""
 

            'elimina mensaje de ayuda (llave foránea)
            bus_tercero.textoBocadillo = ""

            'elimina mensaje de ayuda (llave foránea)
            bus_catalogo_tempario.textoBocadillo = ""

            'elimina mensaje de ayuda 
            txt_detalleCampana.TextoBocadillo = ""

            'elimina mensaje de ayuda 
            fec_fechaInicio_ff.TextoBocadillo = ""

            'elimina mensaje de ayuda 
            fec_fechafin_ff.TextoBocadillo = ""

            'elimina mensaje de ayuda 
            rbl_activo.Attributes("onclick") = ""
            rbl_activo.Attributes("onfocus") = ""


        End Sub

        ''' <summary>
        ''' Este método muestra controles que se utilizan cuando se está buscando en el formulario principal
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub s_mostrarControlesBusqueda()


            'textos 
            lbl_fechaInicio_ff_busDesde.Text = Resources.res_controles.desde
            lbl_fechaInicio_ff_busA.Text = Resources.res_controles.a
            'visibiliad para lo controles usados en la busqueda 
            lbl_fechaInicio_ff_busDesde.Visible = True
            lbl_fechaInicio_ff_busA.Visible = True
            fec_fechaInicio_ff_bus.Visible = True


            'textos 
            lbl_fechafin_ff_busDesde.Text = Resources.res_controles.desde
            lbl_fechafin_ff_busA.Text = Resources.res_controles.a
            'visibiliad para lo controles usados en la busqueda 
            lbl_fechafin_ff_busDesde.Visible = True
            lbl_fechafin_ff_busA.Visible = True
            fec_fechafin_ff_bus.Visible = True


        End Sub

        ''' <summary>
        ''' Este método oculta controles que se utilizan cuando se está buscando en el formulario principal
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub s_ocultarControlesBusqueda()


            'visibiliad para lo controles usados en la busqueda 
            lbl_fechaInicio_ff_busDesde.Visible = False
            lbl_fechaInicio_ff_busA.Visible = False
            fec_fechaInicio_ff_bus.Visible = False


            'visibiliad para lo controles usados en la busqueda 
            lbl_fechafin_ff_busDesde.Visible = False
            lbl_fechafin_ff_busA.Visible = False
            fec_fechafin_ff_bus.Visible = False


        End Sub

        ''' <summary>
        ''' Establece las propiedades de edicion en los controles
        ''' </summary> 
        ''' <remarks></remarks>
        Private Sub s_controlesEdicion()


            ' Both dates and the catalog item are required in the "form" validation group only
            ' while creating or duplicating.
            fec_fechaInicio_ff.a_str_grupoValidacion = "form"
            fec_fechaInicio_ff.a_bln_obligatorio = True


            fec_fechafin_ff.a_str_grupoValidacion = "form"
            fec_fechafin_ff.a_bln_obligatorio = True


            fec_fechafin_ff.a_str_grupoValidacion = "form"
            fec_fechafin_ff.a_bln_obligatorio = True

            bus_catalogo_tempario.a_str_grupoValidacion = "form"
            bus_catalogo_tempario.a_bln_obligatorio = True

        End Sub

        ''' <summary>
        ''' Permite quitar las propiedades de edicion en los controles
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub s_quitarPropiedadesEdicion()


            fec_fechaInicio_ff.a_bln_obligatorio = False


            fec_fechafin_ff.a_bln_obligatorio = False


            bus_catalogo_tempario.a_bln_obligatorio = False


        End Sub

#End Region

    End Class
End Namespace
