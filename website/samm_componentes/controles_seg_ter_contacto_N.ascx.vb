' Drives a user-control form for creating, editing, viewing and searching contact records, each
' tied to a tercero and optionally to a user, a cargo, a sucursal and an equipo. On first load,
' labels come from resource files, and query-string values (ter, usu, suc, equ, id) prefill fields
' or load an existing record through s_enlazar. The inherited form state (insertando, buscando,
' sololectura) decides, in s_cambiarEstadoControles, which CSS classes and validation rules each
' control gets. The save button either persists the record and its links through
' s_guardarFormulario, or builds a SQL-style filter with f_str_obtenerFiltro. Either way it then
' raises OnActualizaGrilla with a command name so the host page can refresh its grid.
Imports capadatos.samm_datos
Imports website.samm_web
Imports website.samm_web.web
Imports samm_logica
Imports samm_logica.Aplicacion
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
''' <summary>
''' Form control for one contact record; it relies on the base class for the form state, the
''' selected record id, the permission flags and the grid-refresh event.
''' </summary>
Public Class controles_seg_ter_contacto_N
    Inherits samm_web.formularioASCX

#Region "Controles"
    Protected WithEvents pan_formulario As Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Label
    Protected WithEvents chb_ayudaCampo As CheckBox
    Protected WithEvents lbl_contacto As Label
    Protected WithEvents txt_contacto As TextBox
    Protected WithEvents rfv_contacto As RequiredFieldValidator
    Protected WithEvents lbl_contacto_codigo As Label
    Protected WithEvents txt_contacto_codigo As TextBox
    Protected WithEvents lbl_cargo_contacto As Label
    Protected WithEvents bus_cargo_contacto As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_contacto_cargo As Label
    Protected WithEvents txt_contacto_cargo As TextBox
    Protected WithEvents lbl_id_tercero As Label
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_usuario As Label
    Protected WithEvents bus_usuario As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_telefono As Label
    Protected WithEvents txt_telefono As TextBox
    Protected WithEvents rfv_telefono As RequiredFieldValidator
    Protected WithEvents lbl_Fax As Label
    Protected WithEvents txt_Fax As TextBox
    Protected WithEvents lbl_Email As Label
    Protected WithEvents txt_Email As TextBox
    Protected WithEvents lbl_Direccion As Label
    Protected WithEvents txt_Direccion As TextBox
    Protected WithEvents rfv_Direccion As RequiredFieldValidator
    Protected WithEvents lbl_telefonoMovil As Label
    Protected WithEvents txt_telefonoMovil As TextBox
    Protected WithEvents lbl_accesoActivo As Label
    Protected WithEvents rbl_accesoActivo As RadioButtonList
    Protected WithEvents rfv_accesoActivo As RequiredFieldValidator
    Protected WithEvents vlsFormulario As ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
#End Region

#Region "Campos"
    ''' <summary>
    ''' Set only in s_enlazar from the record's uid; it chooses whether the search controls get an
    ''' id or just display text, and whether the form can leave read-only mode.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean
#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Id del equipo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_int_equipo() As Int32
        Get
            ' ViewState keeps the equipo id across postbacks so the save click can still link the
            ' contact; an unset entry converts to 0, which s_guardarFormulario reads as no equipo.
            Return ViewState("a_int_equipo")
        End Get
        Set(ByVal value As Int32)
            ViewState("a_int_equipo") = value
        End Set
    End Property

#End Region

#Region "Eventos"

    ''' <summary>
    ''' All setup happens once on the first request; later postbacks keep what the user typed or
    ''' picked in the search controls.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

        'Verificar si el postback es por el llamado a una función javascript
        If Not IsPostBack Then
            'inicializar los estados de los controles, esto se hace una única vez.
            s_inicializarControles()

            ' In VB a missing query-string key compares equal to "", so the record is loaded only
            ' when id has a value; the string is converted implicitly to Integer, and non-numeric
            ' text makes that conversion throw.
            If Request.QueryString("id") <> "" Then
                ' Runs after s_inicializarControles, so the stored record's values overwrite
                ' anything prefilled from ter, usu, suc or equ.
                s_enlazar(Request.QueryString("id"))
            End If
        End If
        'Si ya hubo un postback, significa que se hizo una busqueda desde allí, de modo que no limpia los controles
    End Sub

    ''' <summary>
    ''' The branch comes from the current form state; in sololectura the click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.insertando Then
            ' s_guardarFormulario throws when the data layer reports an error, so the
            ' guardarRegistro command below is raised only after a successful save.
            s_guardarFormulario()

            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        Else
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
                ' In search mode nothing is saved; the filter built from the filled fields is
                ' passed as the command argument so the host grid can apply it.
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires on the checkbox's postback and adds or removes the client-side help bubbles on every
    ''' field.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        'Si esta check box esta Checked se muestran los bocadillos.
        If chb_ayudaCampo.Checked Then
            ' The bubble attributes are set on the server, so they last only as long as the
            ' controls keep their attributes; unchecking clears them.
            establecerToolTipAyuda()
        Else
            'En caso contrario se ocultan.            
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Called once from Page_Load on the first request. The order of the prefill blocks matters:
    ''' the ter block fills contact fields first, then usu overwrites name and email, then suc, and
    ''' equ last overwrites address, phone, email and fax.
    ''' </summary>
    Public Sub s_inicializarControles()
        '...............
        'textos
        '...............
        '///etiquetas
        lbl_contacto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_contacto")
        lbl_contacto_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_contacto_codigo")
        lbl_id_tercero.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_id_tercero")
        lbl_id_usuario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_id_usuario")
        lbl_telefono.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefono")
        lbl_Fax.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_fax")
        lbl_Email.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_email")
        lbl_Direccion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_direccion")
        lbl_telefonoMovil.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefonomovil")

        ' This call has no web. prefix, unlike the label calls around it, and resolves to the
        ' same-named member reachable from this class.
        vlsFormulario.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

        lbl_contacto_cargo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargo")
        lbl_cargo_contacto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargocontacto")
        lbl_accesoActivo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_accesoactivo")
        ' The radio list must already hold two items from its markup: index 0 is labelled yes and
        ' index 1 no; s_enlazar and s_guardarFormulario read them by the values "1" and "0".
        rbl_accesoActivo.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_accesoActivo.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        '...............
        'Tercero
        '...............
        If Request.QueryString("ter") <> "" Then
            ' The filter id=<ter> narrows the tercero search to that single record; CInt throws if
            ' the parameter is not numeric.
            bus_tercero.a_str_filtros = "id=" & CInt(Request.QueryString("ter"))
            bus_tercero.ValorSeleccionado = CInt(Request.QueryString("ter"))
            ' Marks the tercero as required, and s_autocompletarDesdeTercero then reads the value
            ' just set here.
            bus_tercero.a_bln_obligatorio = True
            s_autocompletarDesdeTercero()
        End If
        '...............
        'Usuario
        '...............
        If Request.QueryString("usu") <> "" Then
            bus_usuario.a_str_filtros = "id=" & CInt(Request.QueryString("usu"))
            bus_usuario.ValorSeleccionado = CInt(Request.QueryString("usu"))
            bus_usuario.a_bln_obligatorio = True
            ' Overwrites txt_contacto and txt_Email, which the tercero autocomplete may already
            ' have filled.
            autocompletarDesdeUsuario(CInt(Request.QueryString("usu")))
        Else
            ' Without a usu parameter the user selector and its label are hidden, so a contact
            ' saved from this form keeps whatever user id the data object already holds.
            lbl_id_usuario.Visible = False
            bus_usuario.Visible = False
        End If

        '...........................................................
        'Si hay un objeto sucursal en espera de ser inicializado,
        'los datos que pueda contener se heredarán al formulario.
        '...........................................................
        If Request.QueryString("suc") <> "" Then
            Dim objSucursal As ter_sucursal
            ' The query-string text is converted implicitly to Integer; a non-numeric value throws
            ' here.
            Dim int_id_sucursal As Integer = Request.QueryString("suc")
            ' The sucursal's address, phone, email and fax become default values the user can
            ' still edit.
            objSucursal = New ter_sucursal(int_id_sucursal, -1)
            txt_Direccion.Text = objSucursal.a_str_Direccion
            txt_telefono.Text = objSucursal.a_str_telefono
            txt_Email.Text = objSucursal.a_str_Email
            txt_Fax.Text = objSucursal.a_str_Fax
            objSucursal = Nothing
        End If

        '...........................................................
        'Si hay un objeto equipo en espera de ser inicializado,
        'los datos que pueda contener se heredarán al formulario.
        '...........................................................
        If Request.QueryString("equ") <> "" Then
            ' Stored in ViewState via the property so s_guardarFormulario can create the
            ' contact-equipo link on a later postback.
            a_int_equipo = Request.QueryString("equ")
            Dim obj As equ_equipo
            obj = New equ_equipo(a_int_equipo, f_str_empresaActual)

            ' Preselects the equipo's tercero in the tercero search control.
            bus_tercero.ValorSeleccionado = obj.a_int_id_tercero

            ' The sucursal object is built from the equipo's tercero id, and its fields overwrite
            ' any values the suc block wrote above.
            Dim objSucursal As ter_sucursal = New ter_sucursal(obj.a_int_id_tercero, -1)
            txt_Direccion.Text = objSucursal.a_str_Direccion
            txt_telefono.Text = objSucursal.a_str_telefono
            txt_Email.Text = objSucursal.a_str_Email
            txt_Fax.Text = objSucursal.a_str_Fax
            objSucursal = Nothing
        End If
    End Sub

#Region "Métodos Generales"

    ''' <summary>
    ''' Cambia el estado de los controles del formulario
    ''' a acorde al estado del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base class runs first; the three blocks below then set styling and validation for
        ' insertando, buscando and sololectura, and any other state keeps only the base changes.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.sololectura Then

            Me.s_ocultarControlesBusqueda()

            ' Drops the required flag on the tercero and re-enables the user selector, which
            ' s_controlesEdicion disables.
            Me.s_quitarPropiedadesEdicion()
            'si el estado del formulario es solo lectura
            'bloquear los componentes y  quitar las validaciones
            txt_contacto.CssClass = "txt_formulario_blo"
            txt_contacto_codigo.CssClass = "txt_formulario_blo"
            txt_contacto_cargo.CssClass = "txt_formulario_blo"
            bus_tercero.CssClass = "_blo"
            bus_usuario.CssClass = "_blo"
            bus_cargo_contacto.CssClass = "_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_Fax.CssClass = "txt_formulario_blo"
            txt_Email.CssClass = "txt_formulario_blo"
            txt_Direccion.CssClass = "txt_formulario_blo"
            txt_telefonoMovil.CssClass = "txt_formulario_blo"
            rbl_accesoActivo.CssClass = "rbl_blo"

        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then

            ' Entering search clears every field, including those prefilled from the query string
            ' and the access radio list.
            s_limpiarControles()

            Me.s_mostrarControlesBusqueda()

            Me.s_quitarPropiedadesEdicion()
            ' The _bus suffix gives the search-mode look to each field.
            txt_contacto.CssClass = "txt_formulario_bus"
            txt_contacto_codigo.CssClass = "txt_formulario_bus"
            txt_contacto_cargo.CssClass = "txt_formulario_bus"
            bus_tercero.CssClass = "_bus"
            bus_usuario.CssClass = "_bus"
            bus_cargo_contacto.CssClass = "_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_Fax.CssClass = "txt_formulario_bus"
            txt_Email.CssClass = "txt_formulario_bus"
            txt_Direccion.CssClass = "txt_formulario_bus"
            txt_telefonoMovil.CssClass = "txt_formulario_bus"
            rbl_accesoActivo.CssClass = "rbl_bus"

        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.insertando Then

            Me.s_ocultarControlesBusqueda()

            ' Edit mode makes the tercero required in validation group form and disables the user
            ' selector, so the user link cannot be changed while editing.
            Me.s_controlesEdicion()

            txt_contacto.CssClass = "txt_formulario"
            txt_contacto_codigo.CssClass = "txt_formulario"
            txt_contacto_cargo.CssClass = "txt_formulario"
            ' Search controls get an empty class here, so in edit mode they use their default
            ' look.
            bus_tercero.CssClass = ""
            bus_cargo_contacto.CssClass = ""
            bus_usuario.CssClass = ""
            txt_telefono.CssClass = "txt_formulario"
            txt_Fax.CssClass = "txt_formulario"
            txt_Email.CssClass = "txt_formulario"
            txt_Direccion.CssClass = "txt_formulario"
            txt_telefonoMovil.CssClass = "txt_formulario"
            rbl_accesoActivo.CssClass = "rbl"
        End If
    End Sub

    ''' <summary>
    ''' Restablece los valores por defecto de los controles
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub s_limpiarControles()
        ' rbl_accesoActivo is reset here too.
        txt_contacto.Text = ""
        txt_contacto_codigo.Text = ""
        ' Search controls are reset through their own method; elsewhere in this class a
        ' ValorSeleccionado of -1 is read as nothing selected.
        bus_tercero.s_limpiar()
        bus_cargo_contacto.s_limpiar()
        bus_usuario.s_limpiar()
        txt_telefono.Text = ""
        txt_Fax.Text = ""
        txt_Email.Text = ""
        txt_Direccion.Text = ""
        txt_telefonoMovil.Text = ""
        txt_contacto_cargo.Text = ""
        ' With no selection, f_str_obtenerFiltro adds no accesoactivo condition and
        ' s_guardarFormulario saves False.
        rbl_accesoActivo.ClearSelection()
    End Sub

    ''' <summary>
    ''' Maneja el focus inicial del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the contact name field through its client id, after the base class has run
        ' its own focus handling.
        Me.SetFocus(txt_contacto.ClientID)
    End Sub

    ''' <summary>
    ''' Recibe un id y actualiza el formulario enlazando sus valores con el objeto auxiliar
    ''' </summary>
    ''' <param name="p_int_idRegistro"></param>
    ''' <remarks></remarks>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim objeto As ter_contacto
        ' An id of 0 does nothing: no record loads and the form state stays as it was.
        If p_int_idRegistro <> 0 Then

            objeto = New ter_contacto(p_int_idRegistro, web.f_int_usuarioActual)
            ' Storing the id makes a later s_guardarFormulario call take the update branch instead
            ' of the insert branch.
            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' Editability is checked against the record's uid and the table name ter_contacto.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(objeto.f_str_getUid, "ter_contacto")

            If Not m_bol_registroEditable Then
                ' Only records that cannot be edited load the auxiliary display texts (tercero,
                ' user, cargo names), because those records show text instead of a selected id.
                objeto.f_str_enlazarAuxiliares()
            End If

            txt_contacto.Text = objeto.a_str_contacto

            txt_contacto_codigo.Text = objeto.a_str_contacto_codigo
            ' Editable: the control gets the id and its text is cleared, so it shows the selected
            ' record. Read-only: only the display text is set and no id is selected.
            If m_bol_registroEditable Then
                bus_tercero.ValorSeleccionado = objeto.a_int_id_tercero
                bus_tercero.a_str_texto = ""
            Else
                bus_tercero.a_str_texto = objeto.a_str_tercero_aux
            End If


            If m_bol_registroEditable Then
                bus_usuario.ValorSeleccionado = objeto.a_int_id_usuario
                bus_usuario.a_str_texto = ""
            Else
                bus_usuario.a_str_texto = objeto.a_str_usuario_aux
            End If


            If m_bol_registroEditable Then
                bus_cargo_contacto.ValorSeleccionado = objeto.a_int_id_cargoContacto
                bus_cargo_contacto.a_str_texto = ""
            Else
                bus_cargo_contacto.a_str_texto = objeto.a_str_cargo
            End If

            txt_telefono.Text = objeto.a_str_telefono
            txt_Fax.Text = objeto.a_str_Fax
            txt_Email.Text = objeto.a_str_Email
            txt_Direccion.Text = objeto.a_str_Direccion
            txt_telefonoMovil.Text = objeto.a_str_telefonoMovil

            ' The free-text cargo box and the read-only cargo search text both show a_str_cargo.
            txt_contacto_cargo.Text = objeto.a_str_cargo
            ' True maps to "1" and False to "0", which must match the radio item values.
            rbl_accesoActivo.SelectedValue = IIf(objeto.a_bol_accesoActivo, "1", "0")

            ' The state follows editability and permissions. Since the id here is nonzero, an
            ' editable record with a_bln_puedeEditar goes to insertando, which serves editing as
            ' well, and every other case goes to sololectura.
            If m_bol_registroEditable Then
                If (a_int_idRegistroSeleccionado = 0) AndAlso a_bln_puedeCrear Then
                    'Si es una inserción se establecen estos controles
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.insertando
                Else
                    If (a_int_idRegistroSeleccionado > 0) AndAlso a_bln_puedeEditar Then
                        'Si es una edición se establecen estos controles
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.insertando
                    Else
                        'De lo contrario se deja en modo solo lectura
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.sololectura
                    End If
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.sololectura
            End If
        End If
    End Sub

    ''' <summary>
    ''' Guarda los valores de un formulario en un objeto temporal
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_guardarFormulario()
        ' Copies the form into a ter_contacto, inserts or updates it, writes the optional sucursal
        ' and equipo links, then sends a script to the browser that closes the window, telling the
        ' opener about the new id when asked to.
        Dim objeto As ter_contacto
        Dim str_resultado As String = ""
        ' Built from the currently selected id, which is 0 for a new contact, and the current
        ' user.
        objeto = New ter_contacto(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        objeto.a_str_contacto = txt_contacto.Text

        objeto.a_str_contacto_codigo = txt_contacto_codigo.Text
        ' A value of -1 means nothing was picked, so the object's own tercero, cargo or user value
        ' is left as it is.
        If bus_tercero.ValorSeleccionado <> -1 Then
            objeto.a_int_id_tercero = bus_tercero.ValorSeleccionado
        End If

        If bus_cargo_contacto.ValorSeleccionado <> -1 Then
            objeto.a_int_id_cargoContacto = bus_cargo_contacto.ValorSeleccionado
        End If


        If bus_usuario.ValorSeleccionado <> -1 Then
            objeto.a_int_id_usuario = bus_usuario.ValorSeleccionado
        End If


        objeto.a_str_telefono = txt_telefono.Text
        objeto.a_str_Fax = txt_Fax.Text
        objeto.a_str_Email = txt_Email.Text
        objeto.a_str_Direccion = txt_Direccion.Text
        objeto.a_str_telefonoMovil = txt_telefonoMovil.Text

        objeto.a_str_cargo = txt_contacto_cargo.Text
        ' Only the value "1" gives True; "0" or no selection gives False.
        objeto.a_bol_accesoActivo = rbl_accesoActivo.SelectedValue = "1"


        'Si el identificador del objeto contacto es 0 se debe insertar, de lo contrario se debe actualizar.
        If a_int_idRegistroSeleccionado = 0 Then
            ' Insert takes the license and the current company; the update below takes neither.
            str_resultado = objeto.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

            ' The sucursal link is written only on insert, and only when the form was opened with
            ' a suc parameter; it uses the id the insert assigned to the object.
            If Request.QueryString("suc") <> "" Then
                s_actualizarContactoSucursal(objeto.a_int_id)
            End If

        Else
            str_resultado = objeto.f_strActualizar(Nothing)
        End If

        ' A non-empty result is the data layer's error text; throwing with the errorGuardar prefix
        ' stops the links, the window script and the state refresh, and keeps imbGuardar_Click
        ' from raising its event.
        If str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultado)
        Else
            ' The equipo link is made only when the form was opened with equ (a_int_equipo above
            ' 0); it takes the contact's id and user id.
            If str_resultado = "" And a_int_equipo > 0 Then
                Dim objContactoEquipo As New ter_contacto_equipo(f_str_empresaActual)
                objContactoEquipo.a_int_id_contacto = objeto.a_int_id
                objContactoEquipo.a_int_id_equipo = a_int_equipo
                objContactoEquipo.a_int_id_usuario = objeto.a_int_id_usuario
                str_resultado = objContactoEquipo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            End If
        End If

        ' Storing the saved object's id means a second save from the same form updates the record
        ' instead of inserting another one.
        a_int_idRegistroSeleccionado = objeto.a_int_id

        If Request.QueryString("nx") <> "" Then
            ' With nx present, the opener receives the new id and the name
            ' s_busquedaAvanzada_<nx>() so it can refresh that search control, and then the popup
            ' closes; nx is JavaScript-string-encoded before it is placed inside the quoted
            ' script.
            CType(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & Global.System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        ' Re-applies the state styling after the save.
        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Crea un string de campos y valores a buscar en la base de datos
    ''' </summary>
    ''' <returns>Un string con los filtros de busqueda</returns>
    ''' <remarks></remarks>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition start with " and ". Example: contact Casa 'A' and tercero 7
        ' give 1=1 and [contacto] like '%Casa ''A''%' and [id_tercero] =7.
        Dim str_filtros = "1=1"

        ' Text fields become substring LIKE matches with single quotes doubled; empty fields add
        ' nothing.
        If Not txt_contacto.Text = "" Then str_filtros &= " and [contacto] like '%" & txt_contacto.Text.Replace("'", "''") & "%'"
        If Not txt_contacto_codigo.Text = "" Then str_filtros &= " and [contacto_codigo] like '%" & txt_contacto_codigo.Text.Replace("'", "''") & "%'"
        ' Search controls add exact id matches only when their value is not -1.
        If bus_tercero.ValorSeleccionado <> -1 Then str_filtros &= " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        If bus_usuario.ValorSeleccionado <> -1 Then str_filtros &= " and [id_usuario] =" & bus_usuario.ValorSeleccionado
        If bus_cargo_contacto.ValorSeleccionado <> -1 Then str_filtros &= " and [id_cargoContacto] =" & bus_cargo_contacto.ValorSeleccionado
        If Not txt_telefono.Text = "" Then str_filtros &= " and [telefono] like '%" & txt_telefono.Text.Replace("'", "''") & "%'"
        If Not txt_Fax.Text = "" Then str_filtros &= " and [Fax] like '%" & txt_Fax.Text.Replace("'", "''") & "%'"
        If Not txt_Email.Text = "" Then str_filtros &= " and [Email] like '%" & txt_Email.Text.Replace("'", "''") & "%'"
        If Not txt_Direccion.Text = "" Then str_filtros &= " and [Direccion] like '%" & txt_Direccion.Text.Replace("'", "''") & "%'"
        If Not txt_telefonoMovil.Text = "" Then str_filtros &= " and [telefonoMovil] like '%" & txt_telefonoMovil.Text.Replace("'", "''") & "%'"

        If Not txt_contacto_cargo.Text = "" Then str_filtros &= " and [cargo] like '%" & txt_contacto_cargo.Text.Replace("'", "''") & "%'"

        ' The radio value ("1" or "0") goes into the filter unquoted as a number; with no
        ' selection no condition is added.
        If Not rbl_accesoActivo.SelectedValue = "" Then str_filtros &= " and [accesoactivo] =" & rbl_accesoActivo.SelectedValue
        Return str_filtros
    End Function

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Aplica la propiedad javascript a cada control que tenga un tooltip de ayuda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub establecerToolTipAyuda()
        ' Each text field shows its help bubble on click or focus, with text taken from
        ' res_campoAyuda, and hides the table tbl_bocadillo on blur or key press. The help text is
        ' placed inside a single-quoted JavaScript string.
        txt_contacto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_contacto") & "')"
        txt_contacto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_contacto") & "')"
        txt_contacto.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_contacto_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_contacto_codigo") & "')"
        txt_contacto_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_contacto_codigo") & "')"
        txt_contacto_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The search controls take the bubble text through their own property and not through
        ' attributes.
        bus_tercero.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_id_tercero")

        bus_usuario.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_id_usuario")

        bus_cargo_contacto.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_id_cargocontacto")

        txt_telefono.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_telefono") & "')"
        txt_telefono.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_telefono") & "')"
        txt_telefono.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_Fax.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_fax") & "')"
        txt_Fax.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_fax") & "')"
        txt_Fax.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Fax.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_Email.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_email") & "')"
        txt_Email.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_email") & "')"
        txt_Email.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Email.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_Direccion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_direccion") & "')"
        txt_Direccion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_direccion") & "')"
        txt_Direccion.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Direccion.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_telefonoMovil.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_telefonomovil") & "')"
        txt_telefonoMovil.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_telefonomovil") & "')"
        txt_telefonoMovil.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoMovil.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_contacto_cargo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_cargo") & "')"
        txt_contacto_cargo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_cargo") & "')"
        txt_contacto_cargo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto_cargo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The radio list reads its help text from the ter_tercero_accesoactivo key.
        rbl_accesoActivo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_tercero_accesoactivo") & "')"
        rbl_accesoActivo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_tercero_accesoactivo") & "')"
        ' While the pointer is over the list, document.onmousedown is cleared so clicking an
        ' option does not hide the bubble; leaving the list sets ocultar_bocadillo back as the
        ' handler.
        rbl_accesoActivo.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_accesoActivo.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    ''' <summary>
    ''' Remueve la propiedad javascript a cada control que tenga un tooltip de ayuda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub quitarToolTipAyuda()
        ' Only onclick and onfocus are cleared on the text fields, so the onblur and onkeypress
        ' handlers, which only hide the bubble, stay in place.
        txt_contacto.Attributes.Item("onclick") = ""
        txt_contacto.Attributes.Item("onfocus") = ""

        txt_contacto_codigo.Attributes.Item("onclick") = ""
        txt_contacto_codigo.Attributes.Item("onfocus") = ""

        bus_tercero.textoBocadillo = ""

        bus_usuario.textoBocadillo = ""

        bus_cargo_contacto.textoBocadillo = ""

        txt_telefono.Attributes.Item("onclick") = ""
        txt_telefono.Attributes.Item("onfocus") = ""

        txt_Fax.Attributes.Item("onclick") = ""
        txt_Fax.Attributes.Item("onfocus") = ""

        txt_Email.Attributes.Item("onclick") = ""
        txt_Email.Attributes.Item("onfocus") = ""

        txt_Direccion.Attributes.Item("onclick") = ""
        txt_Direccion.Attributes.Item("onfocus") = ""

        txt_telefonoMovil.Attributes.Item("onclick") = ""
        txt_telefonoMovil.Attributes.Item("onfocus") = ""

        txt_contacto_cargo.Attributes.Item("onclick") = ""
        txt_contacto_cargo.Attributes.Item("onfocus") = ""

        ' The radio list also loses its mouse handlers, leaving document.onmousedown as it was
        ' last set in the browser.
        rbl_accesoActivo.Attributes.Item("onclick") = ""
        rbl_accesoActivo.Attributes.Item("onfocus") = ""
        rbl_accesoActivo.Attributes.Item("onmouseover") = ""
        rbl_accesoActivo.Attributes.Item("onmouseout") = ""
    End Sub

    ''' <summary>
    ''' Controles que solo son visibles en busqueda.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Controles ocultos en busquedas.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Asigana validaciones a los controles cuando el estado del formulario es
    ''' de edición
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_controlesEdicion()
        'se establecen los grupos y los estados requeridos
        bus_tercero.a_str_grupoValidacion = "form"
        ' Makes the tercero required within validation group form while the form is in edit mode.
        bus_tercero.a_bln_obligatorio = True

        ' Locks the user selector while editing; s_quitarPropiedadesEdicion unlocks it.
        bus_usuario.a_bol_deshabilitar = True

    End Sub

    ''' <summary>
    ''' Quita las validaciones y propiedades de edición
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_quitarPropiedadesEdicion()

        ' Undoes both settings of s_controlesEdicion, so search and read-only modes neither
        ' require a tercero nor lock the user.
        bus_tercero.a_bln_obligatorio = False
        bus_usuario.a_bol_deshabilitar = False

    End Sub

    ''' <summary>
    ''' Autocompleta los datos del formulario con la información en ter_tercero 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_autocompletarDesdeTercero()
        Dim str_filtro As String
        Dim dtt_tercerosRetorno As DataTable
        Dim objTercero As ter_tercero

        ' Does nothing unless a tercero id above 0 is selected.
        If bus_tercero.ValorSeleccionado > 0 Then
            str_filtro = "id_tercero=" & bus_tercero.ValorSeleccionado
            ' Looks up existing contacts of this tercero, and the row count decides how much is
            ' copied below.
            dtt_tercerosRetorno = ter_contacto.f_dttter_contactos(str_filtro, "", "id", 0)
            objTercero = New ter_tercero(bus_tercero.ValorSeleccionado, web.f_int_usuarioActual)
            ' No contacts yet: the tercero's own contact name and email fill the form as well,
            ' along with address, fax and phone. If contacts already exist, only address, fax and
            ' phone are copied, so the name and email fields stay as they were.
            If dtt_tercerosRetorno.Rows.Count = 0 Then
                txt_Direccion.Text = objTercero.a_str_direccion
                txt_Fax.Text = objTercero.a_str_fax
                txt_telefono.Text = objTercero.a_str_telefono
                txt_contacto.Text = objTercero.a_str_contacto
                txt_Email.Text = objTercero.a_str_email

            Else
                txt_Direccion.Text = objTercero.a_str_direccion
                txt_Fax.Text = objTercero.a_str_fax
                txt_telefono.Text = objTercero.a_str_telefono

            End If
        End If
    End Sub

    ''' <summary>
    ''' Autocompleta los datos del formulario con la información de un usuario
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub autocompletarDesdeUsuario(ByVal p_int_idUsuario As Integer)
        Dim objUsuario As seg_usuario
        ' Loads the user with the given id, then overwrites the name and email fields with the
        ' user's values.
        objUsuario = New seg_usuario(p_int_idUsuario, web.f_int_usuarioActual)
        txt_contacto.Text = objUsuario.a_str_nombre
        txt_Email.Text = objUsuario.a_str_email
    End Sub

    ''' <summary>
    ''' Links a newly inserted contact to the sucursal from the suc query parameter and marks the
    ''' link active.
    ''' </summary>
    Private Sub s_actualizarContactoSucursal(ByVal p_int_idContacto As Integer)

        Dim objContactoSucursal As ter_contacto_sucursal
        objContactoSucursal = New ter_contacto_sucursal(web.f_int_usuarioActual)

        objContactoSucursal.a_int_id_contacto = p_int_idContacto
        ' Reads suc again from the query string; s_guardarFormulario calls this only when that
        ' value is present, and CInt throws if it is not numeric.
        objContactoSucursal.a_int_id_sucursal = CInt(Request.QueryString("suc"))
        objContactoSucursal.a_bol_active = True

        objContactoSucursal.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
    End Sub

#End Region
End Class
End Namespace
