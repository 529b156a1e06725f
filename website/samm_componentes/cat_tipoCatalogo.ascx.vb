Imports capadatos.samm_datos
Imports capadatos.puente

Namespace samm_componentes
Partial Class controles_seg_cat_tipoCatalogo
    Inherits samm_web.formularioASCX

#Region "Atributos"
    ''' <summary>
    ''' Set by s_enlazar from f_bol_registroEditable. When it is False the form is forced into Ver
    ''' and the auxiliary data of the record is loaded.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region ' Atributos

#Region "Eventos del Page "
    ''' <summary>
    ''' Evento Load del Control. Inicializa los componentes de la página.
    ''' </summary>
    ''' <param name="sender">Parametro de tipo objeto que hace referencia al control web que lo genera.</param>
    ''' <param name="e">Parámetro tipo EventArgs que contiene la información del evento</param>
    ''' <remarks>Este evento se genera cada vez que se produce un PostBack en la página</remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and the summary header are set only on the first request. Postbacks rely on view
        ' state to keep them.
        If Not IsPostBack Then
            ' Inicia los controles con los valores predeterminados
            s_inicializarControles()
        End If
    End Sub

#End Region ' Eventos del Page 

#Region "Eventos de los Controles"


    ''' <summary>
    ''' Maneja el evento Click del control imbGuardar
    ''' </summary>
    ''' <param name="sender">Parametro de tipo objeto que hace referencia al control web que lo genera.</param>
    ''' <param name="e">Parámetro tipo ImageClickEventArgs que contiene la información del evento</param>
    ''' <remarks>En caso de que el formulario se encuentre en estado Edicion o Duplicar, se insertan 
    ''' o actualizan los datos del registro y se lanza el evento OnActualizaGrilla para actualizar la
    ''' grilla correspondiente a esta pagina. Si el formulario está en estado Busqueda, se genera el 
    ''' filtro correspondiente y se lanza el evento OnActualizaGrilla para actualizar la grilla con
    ''' el filtro generado</remarks>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        'En caso de que el formulario se encuentre en estado de Edicion o Duplicar,
        'se insertan o actualizan los datos
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar) Then

            ' Saving comes first. If s_guardarFormulario throws, the grid is not refreshed and the
            ' bar panel is not updated.
            s_guardarFormulario()
            ' Listeners tell the two actions apart by command name: "guardarRegistro" carries an
            ' empty argument, while "ActualizaGrilla" carries the search filter.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' The master page must contain an UpdatePanel named upp_barra, otherwise the cast
            ' yields Nothing and Update fails.
            CType(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then 'Si el formulario está en estado
            'de Busqueda, se genera el filtro y se actualiza la grilla.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End If
    End Sub

    ''' <summary>
    ''' Maneja el evento CheckedChanged del control chb_ayudaCampo
    ''' </summary>
    ''' <param name="sender">Parametro de tipo objeto que hace referencia al control web que lo genera.</param>
    ''' <param name="e">Parámetro tipo EventArgs que contiene la información del evento</param>
    ''' <remarks>En caso de que se encuentre chequeado el valor del control, se establece el ToolTip para 
    ''' los controles; en caso contrario, se quita el ToolTip para todos los controles.</remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            ' Only the handlers that show the help bubble are blanked. The hiding handlers stay,
            ' which is harmless because nothing shows the bubble any more.
            quitarToolTipAyuda()
        End If
    End Sub

#End Region ' Eventos de los Controles

#Region "Metodos Públicos"

    ''' <summary>
    ''' Carga de datos al control y a los controles hijos
    ''' </summary>
    ''' <remarks>Esta función carga los diferentes catálogos y valores estáticos al control y a los controles hijos</remarks>
    Public Sub s_inicializarControles()
        'Formulario de creacion
        lbl_tipoCatalogo.Text = Resources.res_metadata.cat_tipocatalogo_tipocatalogo
        lbl_tipoCatalogo_codigo.Text = Resources.res_metadata.cat_tipocatalogo_tipocatalogo_codigo
        lbl_afectaInventario.Text = Resources.res_metadata.cat_tipocatalogo_afectainventario
        lbl_afectaProduccion.Text = Resources.res_metadata.cat_tipocatalogo_afectaproduccion
        ' Heading shown above the list of required fields that failed validation.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' Cambia la visibilidad de los controles en el control de acuerdo a estado de formulario
    ''' </summary>
    ''' <remarks>Dependiendo del estado de formulario se hacen visibles o no los controles 
    '''</remarks>
    Protected Overrides Sub s_cambiarEstadoControles()
        'Aquí se cambia el estado de los controles para cada uno de los modos del 
        'formulario
        MyBase.s_cambiarEstadoControles()

        ' The three checks are independent. A state other than Ver, Busqueda, Edicion or Duplicar
        ' leaves the CSS classes as they were.
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver) Then
            'Al estar en estado Ver, se realizan los siguientes cambios en los controles
            s_ocultarControlesBusqueda()

            txt_tipoCatalogo.CssClass = "txt_formulario_blo"
            txt_tipoCatalogo_codigo.CssClass = "txt_formulario_blo"
            rbl_afectaInventario.CssClass = "rbl_blo"
            rbl_afectaProduccion.CssClass = "rbl_blo"

        End If

        ' Values are cleared before searching so that fields left over from a loaded record do not
        ' become filter criteria.
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda) Then
            'Al estar en Busqueda, se realizan los siguientes cambios en los controles
            'Se establecen los valores predeterminados a los controles, ocultando los
            'controles que no se utilizarán para la busqueda
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_tipoCatalogo.CssClass = "txt_formulario_bus"
            txt_tipoCatalogo_codigo.CssClass = "txt_formulario_bus"
            rbl_afectaInventario.CssClass = "rbl_bus"
            rbl_afectaProduccion.CssClass = "rbl_bus"

        End If

        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion) Or (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar) Then
            'Al estar en estado Edición o Duplicar, se realizan los siguientes cambios
            s_ocultarControlesBusqueda()

            txt_tipoCatalogo.CssClass = "txt_formulario"
            txt_tipoCatalogo_codigo.CssClass = "txt_formulario"
            rbl_afectaInventario.CssClass = "rbl"
            rbl_afectaProduccion.CssClass = "rbl"

        End If
    End Sub

    ''' <summary>
    ''' Establece los valores predeterminados para los controles
    ''' </summary>
    ''' <remarks>Esta función se utiliza para establecer los valores predeterminados de los controles en el momento de 
    ''' insertar un registro, cargar el formulario de búsqueda o para limpiar el formulario</remarks>
    Public Overrides Sub s_limpiarControles()
        txt_tipoCatalogo.Text = ""
        txt_tipoCatalogo_codigo.Text = ""
        ' Setting SelectedValue to Nothing clears the selection. An empty SelectedValue then
        ' counts as no criterion in f_str_obtenerFiltro and as no change in s_guardarFormulario.
        rbl_afectaInventario.SelectedValue = Nothing
        rbl_afectaProduccion.SelectedValue = Nothing


    End Sub

    ''' <summary>
    ''' Cambia el estado del foco
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus is requested by client id so the browser puts the cursor in the name box after
        ' rendering.
        SetFocus(txt_tipoCatalogo.ClientID)
    End Sub

    ''' <summary>
    ''' Enlaza el control con los valores de la base de datos
    ''' </summary>
    ''' <param name="p_int_idRegistro">Identificador del registro de la tabla cat_tipoCatalogo que se carga en el formulario</param>
    ''' <remarks>La función carga los datos de un registro (p_int_idRegistro) a los controles del formulario e inicializa el comportamiento
    '''de los controles en cada modo del formulario.</remarks>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        'La condición se establece para insertar un registro y
        'se cargan los datos

        If p_int_idRegistro > 0 Then

            ' An id of zero or less skips this whole block, leaving values and form state
            ' untouched.
            Dim oRegistro As New capadatos.samm_datos.cat_tipoCatalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = oRegistro.f_str_getUid()

            ' Editability is decided from the record uid and the table name, independently of the
            ' menu permissions checked below.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_tipoCatalogo")

            If Not m_bol_registroEditable Then
                'Se inicializan los datos auxiliares
                oRegistro.f_str_enlazarAuxiliares()
            End If

            txt_tipoCatalogo.Text = oRegistro.a_str_tipoCatalogo
            txt_tipoCatalogo_codigo.Text = oRegistro.a_str_tipoCatalogo_codigo
            ' The "1"/"0" values must exist as items in the list. The SelectedValue setter throws
            ' ArgumentOutOfRangeException for a value no item has.
            If oRegistro.a_bol_afectaInventario = True Then
                rbl_afectaInventario.SelectedValue = "1"
            Else
                rbl_afectaInventario.SelectedValue = "0"
            End If
            If oRegistro.a_bol_afectaProduccion = True Then
                rbl_afectaProduccion.SelectedValue = "1"
            Else
                rbl_afectaProduccion.SelectedValue = "0"
            End If

            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 Then
                    'El estado por defecto de formulario es la creacion del registro, que 
                    'depende si puede o no crear registros y si tiene permiso de acceso a
                    'la opcion de menú por la que se solicita el componente
                    If a_bln_puedeCrear Then
                        'Se establece el estado del formulario en modo Edicion.
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion
                    Else
                        'Se establece el estado del formulario en modo VES.
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver
                    End If
                Else
                    'Se establece el estado del formulario en modo Edicion o en modo VES,
                    'dependiendo de los permisos que se tengan en la opción de menu para
                    'el registro seleccionado.
                    If a_bln_puedeEditar Then
                        'Se establece el estado del formulario en modo Edicion.
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion
                    Else
                        'Se establece el estado del formulario en modo VES.
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver
                    End If
                End If
            Else
                ' A record that is not editable always opens in Ver, whatever the user's create or
                ' edit permissions.
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver
            End If

        End If
    End Sub

    ''' <summary>
    ''' Guarda o modifica el registro en la base de datos
    ''' </summary>
    ''' <remarks>Esta función se hace cargo de guardar o actualizar los cambios realizados en el formulario
    ''' a la base de datos. Los datos solo se guardan en la tabla cat_tipoCatalogo</remarks>
    Public Sub s_guardarFormulario()

        'Crea una instancia a la clase cat_tipoCatalogo para manipular los datos
        Dim oRegistro As New capadatos.samm_datos.cat_tipoCatalogo(a_int_idRegistroSeleccionado,
                                                    samm_web.web.f_int_usuarioActual())
        ' An empty result means the insert or update succeeded; any other text is the error
        ' detail.
        Dim l_str_resultadoMetodo As String = ""


        oRegistro.a_str_tipoCatalogo = txt_tipoCatalogo.Text
        oRegistro.a_str_tipoCatalogo_codigo = txt_tipoCatalogo_codigo.Text
        ' With no selection the record keeps the value it was built with. VB converts the numeric
        ' strings: "1" gives True, "0" gives False.
        If Not rbl_afectaInventario.SelectedValue = Nothing Then
            oRegistro.a_bol_afectaInventario = CType(rbl_afectaInventario.SelectedValue, Boolean)
        End If
        If Not rbl_afectaProduccion.SelectedValue = Nothing Then
            oRegistro.a_bol_afectaProduccion = CType(rbl_afectaProduccion.SelectedValue, Boolean)
        End If


        ' An id of zero means the record is new. After f_strInsertar, oRegistro.a_int_id holds the
        ' new id, which the duplication below and the check at the end rely on.
        If a_int_idRegistroSeleccionado = 0 Then    'Modo insertar
            l_str_resultadoMetodo = oRegistro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            'Duplicar registro en tablas intermedias
            If l_str_resultadoMetodo = "" AndAlso (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar) Then
                ' Rows in the intermediate tables are copied from the record being duplicated
                ' (a_int_idRegistroDuplicar) to the newly inserted id.
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_tipoCatalogo", a_int_idRegistroDuplicar, oRegistro.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("cat_tipoCatalogo"), samm_web.web.f_str_licencia(True))
            End If
        Else                                        'Modo actualizar
            l_str_resultadoMetodo = oRegistro.f_strActualizar(Nothing)
        End If

        ' The exception carries the errorGuardar message followed by the detail, so the caller
        ' skips the grid refresh.
        If (l_str_resultadoMetodo <> "") Then
            'Si hubieron problemas al actualizar o insertar el registro, lanza
            'la respectiva excepción 
            Throw New Exception(Resources.res_mensajes.errorGuardar + l_str_resultadoMetodo)
        End If

        ' After a first insert the new id is adopted, for example 0 becomes 57. The next save then
        ' updates that row instead of inserting again, and the controls are refreshed for the new
        ' state.
        If (a_int_idRegistroSeleccionado <> oRegistro.a_int_id) Then
            a_int_idRegistroSeleccionado = oRegistro.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Construye un filtro con los datos del formulario de búsqueda
    ''' </summary>
    ''' <returns>Filtro SQL para ser utilizado en la consulta de datos de la grilla</returns>
    ''' <remarks>Esta función se utiliza para obtener el filtro de consulta sql apartir de los datos
    ''' ingresados en el formulario de consulta</remarks>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every criterion be appended with " and". With no criteria the filter matches
        ' all rows.
        Dim l_str_filtro As String = "1=1"

        If txt_tipoCatalogo.Text <> "" Then
            ' Single quotes are doubled to keep the literal closed; for example a'b becomes like
            ' '%a''b%'.
            l_str_filtro = l_str_filtro + " and [tipoCatalogo] like '%" + Replace(txt_tipoCatalogo.Text, "'", "''") + "%'"
        End If
        If txt_tipoCatalogo_codigo.Text <> "" Then
            l_str_filtro = l_str_filtro + " and [tipoCatalogo_codigo] like '%" + Replace(txt_tipoCatalogo_codigo.Text, "'", "''") + "%'"
        End If
        If rbl_afectaInventario.SelectedValue <> "" Then
            ' Only the literal 1 or 0 reaches the filter. Any selected value other than "1" yields
            ' 0.
            l_str_filtro = l_str_filtro + " and [afectaInventario] = " + If(rbl_afectaInventario.SelectedValue = "1", "1", "0")
        End If
        If rbl_afectaProduccion.SelectedValue <> "" Then
            l_str_filtro = l_str_filtro + " and [afectaProduccion] = " + If(rbl_afectaProduccion.SelectedValue = "1", "1", "0")
        End If
        Return l_str_filtro
    End Function

#End Region ' Metodos Públicos 

#Region "Metodos Privados"



    ''' <summary>
    ''' Establece un texto de ayuda a los controles del formulario.
    ''' </summary>
    ''' <remarks>
    ''' Los textos del tolltip están definidos en  website.Resources.res_campoAyuda. 
    ''' Donde NombreDeTabla_NombreDeColumna, es una variable que define el texto mostrado
    ''' </remarks>
    Private Sub establecerToolTipAyuda()
        'Se establecen los tooltips de ayuda para los controles del formulario 
        txt_tipoCatalogo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_tipocatalogo_tipocatalogo + "')"
        ' The help text is placed inside a single-quoted JavaScript string, so resource texts used
        ' here must not contain an unescaped single quote.
        txt_tipoCatalogo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_tipocatalogo_tipocatalogo + "')"
        ' Leaving the field or typing hides the element with id tbl_bocadillo.
        txt_tipoCatalogo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoCatalogo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'Se establecen los tooltips de ayuda para los controles del formulario 
        txt_tipoCatalogo_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_tipocatalogo_tipocatalogo_codigo + "')"
        txt_tipoCatalogo_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_tipocatalogo_tipocatalogo_codigo + "')"
        txt_tipoCatalogo_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoCatalogo_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'Se establecen los tooltips de ayuda para los controles del formulario 
        rbl_afectaInventario.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_tipocatalogo_afectainventario + "')"
        rbl_afectaInventario.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_tipocatalogo_afectainventario + "')"
        ' While the pointer is over the list, the document mousedown handler is removed so
        ' clicking an option does not hide the bubble. It is restored to ocultar_bocadillo when
        ' the pointer leaves.
        rbl_afectaInventario.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_afectaInventario.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        'Se establecen los tooltips de ayuda para los controles del formulario 
        rbl_afectaProduccion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_tipocatalogo_afectaproduccion + "')"
        rbl_afectaProduccion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.cat_tipocatalogo_afectaproduccion + "')"
        rbl_afectaProduccion.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_afectaProduccion.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"


    End Sub

    ''' <summary>
    ''' Quita el texto de ayuda a todos los controles del formulario.
    ''' </summary>
    ''' <remarks>Los ToolTips de todos los controles se inicializan.</remarks>
    Private Sub quitarToolTipAyuda()
        txt_tipoCatalogo.Attributes.Item("onclick") = ""
        txt_tipoCatalogo.Attributes.Item("onfocus") = ""
        txt_tipoCatalogo_codigo.Attributes.Item("onclick") = ""
        txt_tipoCatalogo_codigo.Attributes.Item("onfocus") = ""
        rbl_afectaInventario.Attributes.Item("onclick") = ""
        rbl_afectaInventario.Attributes.Item("onfocus") = ""
        rbl_afectaProduccion.Attributes.Item("onclick") = ""
        rbl_afectaProduccion.Attributes.Item("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Muestra los controles para la búsqueda
    ''' </summary>
    ''' <remarks>Esta función hace visibles los controles para la búsqueda</remarks>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Oculta controles para la búsqueda
    ''' </summary>
    ''' <remarks>Esta función hace invisibles los controles que no corresponden a
    ''' la búsqueda</remarks>
    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region ' Metodos Privados 


End Class
End Namespace
