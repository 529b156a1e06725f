' Shows and saves a grid of additional attributes for either a piece of equipment (a_int_uso = 1)
' or a document (a_int_uso = 2), identified by a_int_idRegistro; both values live in ViewState
' across postbacks. s_enlazar picks the data source and the edit permission. While the grid binds,
' each data row gets its stored value from s_colocarValores and then its configured default and
' client-side copy buttons from s_cargarDefecto, according to the attribute type. For a document
' that does not exist yet, the document being created is read from a per-user temp .dat file named
' after the page, and btiAceptar_Click inserts it through s_guardarDocumento before saving its
' attributes and deleting the file. Callers must set a_int_uso and a_int_idRegistro before calling
' s_enlazar.
Imports System.Web.HttpContext
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports capadatos.samm_datos
Imports System.DateTime
Imports System.Linq
Imports samm_logica
Imports System.IO
Imports System.Web
Imports website.samm_web
Imports website.samm_controles
Imports website.Resources
Imports controles
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace samm_componentes
Partial Class controles_general_atributos
    Inherits Componente


    ''' <summary>
    ''' Holds the draft document deserialized from the temp .dat file. It is late-bound, so it is
    ''' cast to doc_documento to read the subtype, or to the page's concrete document type when
    ''' inserting.
    ''' </summary>
    Private m_obj_documento
    ''' <summary>
    ''' Counts rows bound in this request whose default value is non-empty. s_cargarDefecto
    ''' increments it row by row, and once it is above zero it shows the load-all button on the
    ''' first grid row. It is a plain field, so it starts again at 0 on every request.
    ''' </summary>
    Private a_int_cantidadDefecto As Integer = 0
    ''' <summary>
    ''' Caches the active attribute-option rows (id, id_opcionatributo) of the current equipment or
    ''' document. It is loaded lazily by the first multiple-selection row during a save, and every
    ''' later row of the same click reuses it. For documents it holds document rows despite its
    ''' name.
    ''' </summary>
    Dim m_dtt_atributosEquipo As Data.DataTable

    ''' <summary>
    ''' Id of the equipment or document being edited, kept in ViewState so it survives postbacks.
    ''' When never set, CType of Nothing yields 0, which for documents means the document has not
    ''' been created yet.
    ''' </summary>
    Public Property a_int_idRegistro() As Integer
        Get
            ' ViewState returns Nothing before the first assignment, and CType turns that into 0.
            Return CType(ViewState("a_int_idRegistro"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistro") = value
        End Set
    End Property
    'indica si la tabla es 1=equipos, 2=documentos
    Public Property a_int_uso() As Integer
        Get
            Return CType(ViewState("a_int_uso"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_uso") = value
        End Set
    End Property
    ''' <summary>
    ''' 'indica si se utiliza los permisos de funcionalidades para validar el permiso de edición del tipo de documento en estado cerrado y aprobado(solo para documentos porque aquí se tiene el permsio opt_editarInfoAdicionalDocumentoCerrado)
    ''' </summary>
    Public Property a_bol_validarPermisoDocumentoCerrado As Boolean
        Get
            ' Unset ViewState is read as False, so the closed-document override in
            ' s_validarEditaDocumento is off unless a caller turns it on.
            If ViewState("a_bol_validarPermisoDocumentoCerrado") Is Nothing Then
                Return False
            End If
            Return CType(Me.ViewState("a_bol_validarPermisoDocumentoCerrado"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bol_validarPermisoDocumentoCerrado") = value
        End Set
    End Property
    ''' <summary>
    '''  indica si se tiene permiso para editar la info adicional.
    ''' </summary>
    Public Property a_bol_permisoEditarInformacionAdicionalDocumentoCerrado As Boolean
        Get
            ' Unset ViewState is read as False, so when the override is enabled but this was never
            ' set, a closed document is not editable.
            If ViewState("a_bol_permisoEditarInformacionAdicionalDocumentoCerrado") Is Nothing Then
                Return False
            End If
            Return CType(Me.ViewState("a_bol_permisoEditarInformacionAdicionalDocumentoCerrado"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bol_permisoEditarInformacionAdicionalDocumentoCerrado") = value
        End Set
    End Property

    'Este procedimiento sirve para cargar la información  a los datos
    Public Overloads Sub s_enlazar()
        ' Hidden first on every bind; only the new-document branch below shows it again.
        Me.lbl_modo.Visible = False

        ' Equipment: bind the attributes, then decide whether saving is allowed from the equipment
        ' permission.
        If Me.a_int_uso = 1 Then
            Me.s_cargarAtributos()
            'Se valida si esta en modo editar
            Me.s_validarEditaEquipos()
        ElseIf Me.a_int_uso = 2 Then
            ' A new document has no id yet, so its attributes can only be listed from the draft's
            ' subtype, and only if the draft file exists. If the file is missing, nothing is bound
            ' and the accept button keeps its previous state.
            If Me.a_int_idRegistro = 0 Then
                ' The path is built from the raw URL. For example, "/m/doc_documento_ot.aspx?x=1"
                ' with current user 15 gives ".../archivos/temp/doc_documento_ot_15.dat". The URL
                ' must contain "doc_" followed later by ".aspx", or Substring gets a negative
                ' length and throws.
                Dim path As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") + Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual & ".dat"
                If File.Exists(path) Then
                    Me.s_cargarAtributosXSubtipo()
                    Me.lbl_modo.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "formularioCreacion")
                    Me.lbl_modo.Visible = True
                    ' A draft that has not been saved yet is always editable, so no permission
                    ' check is made here.
                    Me.btiAceptar.Enabled = True
                End If
            Else
                ' An existing document is loaded by id, and the document's state then decides
                ' whether editing is allowed.
                Me.s_cargarAtributosXDoc()
                Me.s_validarEditaDocumento()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Este procedimiento sirve para validar el modo edición del documento según el estado que tenga. Si se está editando se utiliza los permisos
    ''' de funcionalidades disponibles. 
    ''' </summary>
    Private Sub s_validarEditaDocumento()
        ' Looks up the document and its state-type record. The state's edit flag decides first
        ' whether saving is allowed.
        Dim classDocumento As New doc_documento(Me.a_int_idRegistro, web.f_str_empresaActual("doc_documento"))
        Dim classTipoDocumento As New doc_estadoTipoDocumento(classDocumento.a_int_id_estadoTipoDocumento, -1)
        Me.btiAceptar.Enabled = classTipoDocumento.a_bol_editaDocumento
        'si se utiliza el permiso para validar el estado editable del documento cerrado
        If Me.a_bol_validarPermisoDocumentoCerrado = True And classTipoDocumento.a_str_estadoTipoDocumento_codigo = "CER" Then
            Me.btiAceptar.Enabled = Me.a_bol_permisoEditarInformacionAdicionalDocumentoCerrado
        End If

        ' The page permission can only disable saving, never enable it. The permission key is the
        ' page name: "/a/b/doc_documento_ot.aspx" gives last segment "doc_documento_ot.aspx", and
        ' splitting that on ".aspx" gives "doc_documento_ot".
        If Me.btiAceptar.Enabled = True Then
            Me.btiAceptar.Enabled = f_bln_validarPermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editarinfoadicional", False)
        End If
    End Sub

    ''' <summary>
    ''' Este procedimiento sirve para validar el modo edición de los equipos. Se utiliza el permiso disponible
    ''' </summary>
    Private Sub s_validarEditaEquipos()
        ' Equipment editing depends only on the "editar" permission of "equ_equipoAtributo"; no
        ' state is involved.
        Me.btiAceptar.Enabled = f_bln_validarPermiso("equ_equipoAtributo", "editar", False)
    End Sub

    ''' <summary>
    ''' Binds the equipment attributes. Before binding, it counts mandatory attributes that have no
    ''' value yet, so the validation summary can show the mandatory-fields header.
    ''' </summary>
    Sub s_cargarAtributos()
        With grvDatos
            .DataSource = Equipo.f_dtt_caracteristicas(a_int_idRegistro, web.f_str_empresaActual("cat_atributo"))
            ' The DataSource just assigned is read back as a DataTable so its rows can be scanned
            ' before DataBind.
            Dim dtb_Datos As Data.DataTable = .DataSource
            Dim a_int_obligatorio As Int32 = 0
            For Each fila As Data.DataRow In dtb_Datos.Rows
                ' A row counts when it has an attribute, is flagged mandatory (stored as 1 or
                ' True), and its value is empty.
                If Not Miscelanea.f_bol_esDBNULL(fila("id_atributo").GetType) AndAlso (fila("obligatorio") = 1 Or fila("obligatorio") = True) AndAlso (fila("valor") = "" Or fila("valor") Is Nothing) Then
                    a_int_obligatorio += 1
                End If
            Next

            ' With at least one empty mandatory row, the summary header gets the mandatory-fields
            ' message; otherwise the mandatory label is cleared.
            If a_int_obligatorio > 0 Then
                vlsFormulario.HeaderText = res_mensajes.camposObligatorios
            Else
                lbl_MensajeObli.Text = ""
            End If


            ' DataBind fires RowDataBound for each row, which fills values and defaults.
            .DataBind()
        End With
    End Sub


    Sub s_cargarAtributosXDoc()
        With grvDatos
            ' Attributes already recorded for an existing document, filtered by the current
            ' company key for "cat_atributo".
            .DataSource = Documento.f_dtt_caracteristicas(a_int_idRegistro, web.f_str_empresaActual("cat_atributo"))
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' Lists the attribute definitions for a document that is still a draft. The subtype is taken
    ''' from the serialized draft, because no document row exists yet. s_enlazar calls it only after
    ''' checking that the file exists.
    ''' </summary>
    Sub s_cargarAtributosXSubtipo()

        Dim a_int_subTipoDoc As Integer = 0

        Dim objSerializa As New Serializador

        ' Same page-and-user temp path as in s_enlazar, btiAceptar_Click and s_guardarDocumento.
        ' All four must build it identically, or the draft is not found or not deleted.
        Dim path As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") + Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual & ".dat"

        m_obj_documento = objSerializa.f_bol_desSerializar(path)

        ' The deserialized object must be a doc_documento, or a type convertible to it, or this
        ' cast throws.
        a_int_subTipoDoc = CType(m_obj_documento, doc_documento).a_int_id_subtipoDocumento
        With grvDatos

            .DataSource = Documento.f_dtt_caracteristicasXSubtipo(a_int_subTipoDoc, web.f_str_empresaActual("cat_atributo"))
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' Reconciles a checkbox list with the cached rows in m_dtt_atributosEquipo for equipment. A
    ''' selected option with no cached row is inserted; a selected option with a row has its notes
    ''' updated; an unselected option that has rows is collected and deactivated after the loop.
    ''' Each call appends its message to lbl_mensaje.
    ''' </summary>
    Sub s_guardarMultipleSeleccion(ByVal p_chb As CheckBoxList, ByVal p_int_idAtributo As Integer, ByVal p_txt_observaciones As TextBox)
        Dim a_obj_miequipoAtributo As equ_equipoAtributo
        Dim al_AtributostoDelete As New ArrayList
        Dim dv_atributos As New DataView(m_dtt_atributosEquipo)
        For Each item As ListItem In p_chb.Items
            ' The filter matches on the option id alone, so any cached row for that option counts
            ' as existing, whatever its attribute.
            dv_atributos.RowFilter = "id_opcionatributo=" & item.Value
            If item.Selected Then
                ' An option that is newly checked becomes a new equipment-attribute record. The
                ' notes text box is stored as its value.
                If dv_atributos.Count = 0 Then 'no existe
                    'inserta
                    a_obj_miequipoAtributo = New equ_equipoAtributo(0, web.f_int_usuarioActual)
                    a_obj_miequipoAtributo.a_int_id_atributo = p_int_idAtributo
                    a_obj_miequipoAtributo.a_int_id_equipo = Me.a_int_idRegistro
                    a_obj_miequipoAtributo.a_int_id_opcionAtributo = CInt(item.Value)
                    a_obj_miequipoAtributo.a_str_equipoAtributo = p_txt_observaciones.Text
                    lbl_mensaje.Text &= a_obj_miequipoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"), Nothing)
                Else 'existe
                    'actualiza
                    Dim dt_false As DataTable = equ_equipoAtributo.f_dttequ_equipoAtributos("id_equipo= " & Me.a_int_idRegistro & " AND active = 1 and id_atributo=" & p_int_idAtributo & "and id_opcionAtributo=" & CInt(item.Value) & "", "id_opcionAtributo", "id, equipoAtributo", web.f_str_empresaActual("equ_equipo"))
                    a_obj_miequipoAtributo = New equ_equipoAtributo(dt_false.Rows(0)("id"), web.f_int_usuarioActual)
                    a_obj_miequipoAtributo.a_str_equipoAtributo = p_txt_observaciones.Text
                    lbl_mensaje.Text &= a_obj_miequipoAtributo.f_strActualizar(Nothing)
                End If
            Else
                ' An unchecked option may match several cached rows; all of their ids are queued
                ' for deactivation.
                For i As Int32 = 0 To dv_atributos.Count - 1
                    al_AtributostoDelete.Add(dv_atributos(i)("id"))
                Next
            End If
        Next
        'Borra los  equipos atributos que se desmarcaron
        For Each var As Int32 In al_AtributostoDelete
            ' Deactivation sets a_bol_active to False and saves through f_strActivar, so the
            ' record is not deleted.
            a_obj_miequipoAtributo = New equ_equipoAtributo(var, web.f_int_usuarioActual)
            a_obj_miequipoAtributo.a_bol_active = False
            lbl_mensaje.Text &= a_obj_miequipoAtributo.f_strActivar(Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Document counterpart of s_guardarMultipleSeleccion. It runs the same insert, update and
    ''' deactivate steps on doc_documentoAtributo records, using the rows cached in
    ''' m_dtt_atributosEquipo by f_str_guardarDatoDoc.
    ''' </summary>
    Sub s_guardarMultipleSeleccionDoc(ByVal p_chb As CheckBoxList, ByVal p_int_idAtributo As Integer, ByVal p_txt_observaciones As TextBox)
        Dim a_obj_miDocumentoAtributo As doc_documentoAtributo
        Dim al_AtributostoDelete As New ArrayList
        Dim dv_atributos As New DataView(m_dtt_atributosEquipo)
        For Each item As ListItem In p_chb.Items
            ' As for equipment, a cached row is matched by option id only.
            dv_atributos.RowFilter = "id_opcionatributo=" & item.Value
            If item.Selected Then
                If dv_atributos.Count = 0 Then 'no existe
                    'inserta
                    a_obj_miDocumentoAtributo = New doc_documentoAtributo(0, web.f_int_usuarioActual)
                    a_obj_miDocumentoAtributo.a_int_id_atributo = p_int_idAtributo
                    a_obj_miDocumentoAtributo.a_int_id_documento = Me.a_int_idRegistro
                    a_obj_miDocumentoAtributo.a_int_id_opcionAtributo = CInt(item.Value)
                    a_obj_miDocumentoAtributo.a_str_documentoAtributo = p_txt_observaciones.Text
                    lbl_mensaje.Text &= a_obj_miDocumentoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("[doc_documento.cotizacion]"), Nothing)
                Else 'existe
                    'actualiza
                    Dim dt_false As DataTable = doc_documentoAtributo.f_dttdoc_documentoAtributos("id_documento= " & Me.a_int_idRegistro & " AND active = 1 and id_atributo=" & p_int_idAtributo & " and id_opcionAtributo=" & CInt(item.Value) & "", "id_opcionAtributo", "id, documentoAtributo", web.f_str_empresaActual("equ_equipo"))
                    a_obj_miDocumentoAtributo = New doc_documentoAtributo(dt_false.Rows(0)("id"), web.f_int_usuarioActual)
                    a_obj_miDocumentoAtributo.a_str_documentoAtributo = p_txt_observaciones.Text
                    lbl_mensaje.Text &= a_obj_miDocumentoAtributo.f_strActualizar(Nothing)
                End If
            Else
                For i As Int32 = 0 To dv_atributos.Count - 1
                    al_AtributostoDelete.Add(dv_atributos(i)("id"))
                Next
            End If
        Next
        'Borra los  Documento atributos que se desmarcaron
        For Each var As Int32 In al_AtributostoDelete
            ' Options that were unchecked are marked inactive, not removed.
            a_obj_miDocumentoAtributo = New doc_documentoAtributo(var, web.f_int_usuarioActual)
            a_obj_miDocumentoAtributo.a_bol_active = False
            lbl_mensaje.Text &= a_obj_miDocumentoAtributo.f_strActivar(Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Runs for every bound row while DataItem is available. Header, footer and pager rows are
    ''' skipped.
    ''' </summary>
    Protected Sub dtlDatos_ItemDataBound(sender As Object, e As GridViewRowEventArgs) Handles grvDatos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            ' Order matters: s_cargarDefecto runs second, so on section rows its cell span and
            ' style overwrite those set by s_colocarValores.
            Me.s_colocarValores(e.Row)
            Me.s_cargarDefecto(e.Row)

        End If
    End Sub

    '''<summary>
    '''funcion que obtiene la expresion regular
    '''</summary>
    '''<returns></returns>
    '''<remarks></remarks>
    Public Function f_obtenerExpresion() As DataTable
        ' Returns the id and valor columns of the "expresionURL" entry of the "general" module for
        ' the current company. f_procesarURL uses it as the URL pattern.
        Return gen_config.f_dttgen_configes("config = 'expresionURL' and modulo = 'general'", "", "id,valor", web.f_str_empresaActual)
    End Function

    '''<summary>
    '''procesa url y devuelve una cadena con validacion<br></br>
    ''' retorna vacio si no cumple con el estandar definido
    '''</summary>
    '''<param name="s_URL"></param>
    '''<returns></returns>
    '''<remarks></remarks>
    Public Function f_procesarURL(ByVal s_URL As String) As String
        ' Validates one URL against the configured pattern. It returns the trimmed URL in its
        ' original case when the pattern matches, and "" otherwise.
        Dim b_valido As Boolean = False
        Dim dt_expresiones As DataTable
        Dim s_exprReg As String = ""

        dt_expresiones = f_obtenerExpresion()

        ' With several config rows, the pattern of the last row wins. A blank stored value is
        ' replaced by the built-in pattern, which is also written back to that config record so
        ' later calls find it.
        For Each dr_fila As DataRow In dt_expresiones.Rows
            Dim i_id As Integer = dr_fila("id")
            If dr_fila("valor").trim(" ") = "" Then
                Dim config As New gen_config(i_id, web.f_int_usuarioActual)
                config.a_str_valor = "(^(http:\/\/www\.|https:\/\/www\.|http:\/\/|https:\/\/|www\.)?[a-z0-9]+([\.\-]{1}[a-z0-9]+)?\.(co|com+(^[\.]*)?|edu+(^[\.]*)?|gov+(^[\.]*)?|net+(^[\.]*)?|org+(^[\.]*)?|biz+(^[\.]*)?|info+(^[\.]*)?|us+(^[\.]*)?|ca+(^[\.]*)?|uk+(^[\.]*)?|mx+(^[\.]*)?|es+(^[\.]*)?|gl+(^[\.]*)?|tv+(^[\.]*)?|be+(^[\.]*)?)(:[0-9]{1,5})?(\/.*)?|^(http:\/\/|https:\/\/|ftp:\/\/)?(0*([0-9]|[1-8][0-9]|9[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.0*([0-9]|[1-8][0-9]|9[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.0*([0-9]|[1-8][0-9]|9[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.0*([0-9]|[1-8][0-9]|9[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5]))(:[0-9]{1,10})?(\/.*)?|^(http:\/\/www\.|https:\/\/www\.|http:\/\/|https:\/\/|www\.)?localhost(:[0-9]{1,10})?(\/.*)?)$"
                config.f_strActualizar(Nothing)
                s_exprReg = config.a_str_valor
            Else
                ' Every space is removed from a stored pattern before it is used.
                s_exprReg = dr_fila("valor").Replace(" ", "")
            End If
        Next

        s_URL = s_URL.Trim(" ")
        Dim expression As New Regex(s_exprReg, RegexOptions.IgnoreCase)
        'se compara el resultado de la consulta de sql con la regex
        If expression.Match(s_URL.ToLower).Captures.Count > 0 Then
            b_valido = True
        End If

        'se valida si pasa la regex
        If Not b_valido Then
            ' A URL that fails the pattern comes back as an empty string; that is the only failure
            ' signal.
            s_URL = ""
        End If

        Return s_URL
    End Function

    '''<summary>
    '''obtiene la url y evalua ylos espacios que contenga
    '''</summary>
    '''<param name="s_URL"></param>
    '''<returns></returns>
    '''<remarks></remarks>
    Public Function f_validarURL(ByVal s_URL As String) As String
        ' Text with spaces is treated as several candidate URLs. Each piece is validated and
        ' followed by "|", so "a.com bad" yields "a.com||" when "bad" fails. Callers replace "|"
        ' with spaces and trim to test whether any valid URL remains.
        If Not s_URL.Contains(" ") Then
            s_URL = f_procesarURL(s_URL)
        Else
            Dim s_URLs As String() = s_URL.Split(" ")
            s_URL = ""

            For Each campo As String In s_URLs
                s_URL &= f_procesarURL(campo) & "|"
            Next

        End If
        Return s_URL
    End Function

    ''' <summary>
    ''' Fills the default-value controls (the ones ending in Def) beside a row's editors. It wires
    ''' the load button bti_cargar to copy the default into the editable control in the browser, and
    ''' shows the load-all button once any row has a default.
    ''' </summary>
    Sub s_cargarDefecto(ByVal p_dtr_fila As GridViewRow)
        Dim s_valorDefecto As String = ""
        ' Id of the stored option, or 0 when the column is DBNull.
        Dim i_id As Integer = IIf(p_dtr_fila.DataItem("id_opcionatributo").GetType.ToString.ToLower = "system.dbnull", 0, p_dtr_fila.DataItem("id_opcionatributo"))
        Dim txt_valor As TextBox = CType((p_dtr_fila.FindControl("txt_valorDef")), TextBox)

        Dim txl_valorDef As TextBox = CType((p_dtr_fila.FindControl("txl_valorDef")), TextBox)
        Dim drp_valor As DropDownList = CType((p_dtr_fila.FindControl("drp_valorDef")), DropDownList)
        Dim drpValor As DropDownList = CType((p_dtr_fila.FindControl("drpValor")), DropDownList)
        Dim chb_ListavorDef As CheckBoxList = CType((p_dtr_fila.FindControl("chb_ValoresDef")), CheckBoxList)

        Dim txt_valorNumericoDef As TextBox = CType((p_dtr_fila.FindControl("txt_ValorNumericoDef")), TextBox)
        Dim txtDescList As TextBox = CType((p_dtr_fila.FindControl("txtDescListDef")), TextBox)
        Dim fec_valor As controles_general_fechaAvanzada = CType((p_dtr_fila.FindControl("fec_valorDef")), controles_general_fechaAvanzada)

        Dim fecv As controles_general_fechaAvanzada = CType((p_dtr_fila.FindControl("fecvalor")), controles_general_fechaAvanzada)

        Dim btiCargar As BotonImagen = CType(p_dtr_fila.FindControl("bti_cargar"), BotonImagen)
        Dim hypLink As HyperLink = CType((p_dtr_fila.FindControl("hypLink")), HyperLink)
        Dim txlValor As TextBox = CType((p_dtr_fila.FindControl("txlValor")), TextBox)
        Dim txtValor As TextBox = CType((p_dtr_fila.FindControl("txtValor")), TextBox)
        Dim txtValorNumerico As TextBox = CType((p_dtr_fila.FindControl("txtValorNumerico")), TextBox)
        Dim chbValores As CheckBoxList = CType(p_dtr_fila.FindControl("chbValores"), CheckBoxList)
        Dim btiCargarTodo As BotonImagen = CType(p_dtr_fila.FindControl("bti_cargarTodo"), BotonImagen)
        Dim lbl_unidad As Label = CType((p_dtr_fila.FindControl("lbl_unidad")), Label)
        Dim AddAttributeDefecto As Boolean = True

        ' Section header rows (no section id, or a section with attribute id "0") and rows with no
        ' chosen option hide every default control here. The type switch below can show them again
        ' for an attribute row.
        If i_id = 0 Or p_dtr_fila.DataItem("cat_atributo_id_seccionAtributo").GetType.ToString = "System.DBNull" Or (p_dtr_fila.DataItem("cat_atributo_id_seccionAtributo").GetType.ToString <> "System.DBNull" And p_dtr_fila.DataItem("id_Atributo").ToString = "0") Then
            SetVisibility(False, hypLink, txt_valor, txl_valorDef, drp_valor, chb_ListavorDef, txt_valorNumericoDef, fec_valor)
            p_dtr_fila.Cells(0).ColumnSpan = 1
            p_dtr_fila.Cells(1).Style("display") = "align=center"
            p_dtr_fila.Cells(1).Style("align") = "center"
            btiCargar.Visible = False

            ' The load-all script is attached only while binding the first row, and only when that
            ' row meets the condition above. It asks for confirmation before calling CargarDatos
            ' with the grid's client id.
            If p_dtr_fila.RowIndex = 0 Then
                Dim int_rowIndex As Integer = 7
                btiCargarTodo.OnClientClick = "javascript:if(confirm('" + Aplicacion.f_str_textoRecurso("res_mensajes", "sobreescribirdatos") & "')){CargarDatos('" & grvDatos.ClientID & "','" & int_rowIndex & "');}else{}return false;"
            End If
        End If
        ' aqui se valida que si tiene un valor defecto
        If p_dtr_fila.DataItem("valorDefecto").GetType.ToString.ToLower <> "system.dbnull" Then
            s_valorDefecto = p_dtr_fila.DataItem("valorDefecto")
            If s_valorDefecto = "" Then
                AddAttributeDefecto = False
            Else
                btiCargar.Visible = True
            End If
        Else
            s_valorDefecto = ""
            AddAttributeDefecto = False
        End If

        If AddAttributeDefecto Then
            a_int_cantidadDefecto += 1
        End If

        If p_dtr_fila.DataItem("cat_atributo_id_tipoAtributo").GetType.ToString <> "System.DBNull" Then
            With p_dtr_fila

                ' Each branch hides the default controls of the other types and shows its own only
                ' when a default exists. The button's script copies the default control's browser
                ' value into the matching editable control by client id.
                Select Case CType(.DataItem("cat_atributo_id_tipoAtributo"), enu_tipoAtributo)
                    Case enu_tipoAtributo.Monetario
                        SetVisibility(False, hypLink, txl_valorDef, txt_valor, drp_valor, chb_ListavorDef, fec_valor)
                        btiCargar.Visible = AddAttributeDefecto
                        txt_valorNumericoDef.Visible = AddAttributeDefecto
                        txt_valorNumericoDef.Text = s_valorDefecto
                        btiCargar.OnClientClick = "document.getElementById('" & txtValorNumerico.ClientID & "').value=document.getElementById('" & txt_valorNumericoDef.ClientID & "').value;return false;"
                    Case enu_tipoAtributo.Memo
                        ' Looks for the first valid URL in the stored memo and sets it as the
                        ' hyperlink target. f_validarURL is called again to obtain the "|"-joined
                        ' list.
                        If f_validarURL(.DataItem("valor")).Replace("|", " ").Trim(" ") <> "" Then
                            Dim s_URL As String = f_validarURL(.DataItem("valor"))
                            hypLink.Visible = True
                            hypLink.Style.Add("position", "absolute")
                            For Each campo As String In s_URL.Trim(" ").Split("|")
                                If campo <> "" Then
                                    If Not campo.ToLower.StartsWith("www.") AndAlso Not campo.ToLower.StartsWith("http") Then
                                        If campo.ToLower.StartsWith("ftp://") Then
                                            hypLink.NavigateUrl = campo
                                            Exit For
                                        Else
                                            hypLink.NavigateUrl = "http://" + campo
                                            Exit For
                                        End If
                                    Else
                                        If campo.ToLower.StartsWith("www.") Then
                                            hypLink.NavigateUrl = "http://" + campo
                                            Exit For
                                        Else
                                            hypLink.NavigateUrl = campo
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If

                        SetVisibility(False, txl_valorDef, drp_valor, chb_ListavorDef, txt_valorNumericoDef, fec_valor)
                        txt_valor.Visible = AddAttributeDefecto
                        btiCargar.Visible = AddAttributeDefecto
                        txt_valor.Text = s_valorDefecto
                        btiCargar.OnClientClick = "document.getElementById('" & txtValor.ClientID & "').value=document.getElementById('" & txt_valor.ClientID & "').value;return false;"
                    Case enu_tipoAtributo.Memo_Avanzado
                        SetVisibility(False, hypLink, txt_valor, drp_valor, chb_ListavorDef, txt_valorNumericoDef, fec_valor)
                        txl_valorDef.Visible = AddAttributeDefecto
                        btiCargar.Visible = AddAttributeDefecto
                        txl_valorDef.Text = s_valorDefecto
                        btiCargar.OnClientClick = "document.getElementById('" & txlValor.ClientID & "').value=document.getElementById('" & txl_valorDef.ClientID & "').value;return false;"
                    Case enu_tipoAtributo.SimpleTexto
                        SetVisibility(False, txl_valorDef, txt_valor, drp_valor, chb_ListavorDef, txt_valorNumericoDef, fec_valor)
                        txt_valor.Visible = AddAttributeDefecto
                        btiCargar.Visible = AddAttributeDefecto
                        txt_valor.Text = s_valorDefecto
                        btiCargar.OnClientClick = "document.getElementById('" & txtValor.ClientID & "').value=document.getElementById('" & txt_valor.ClientID & "').value;return false;"

                    ' List types show a drop-down with the same options as the editable list. The
                    ' default is selected only when it parses as a whole number; a default such as
                    ' "abc" leaves the placeholder selected.
                    Case enu_tipoAtributo.Lista, enu_tipoAtributo.ListaArchivo, enu_tipoAtributo.ListaDesignada
                        btiCargar.Visible = AddAttributeDefecto

                        txl_valorDef.Visible = False
                        drp_valor.Visible = AddAttributeDefecto

                        ' The placeholder value depends on whether the attribute is mandatory (see
                        ' s_bindControl).
                        s_bindControl(.DataItem("id_atributo"), drp_valor, .DataItem("obligatorio"))

                        chb_ListavorDef.Visible = False
                        txt_valorNumericoDef.Visible = False


                        fec_valor.Visible = False

                        Dim lng_valorDefecto As Long = 0
                        If Long.TryParse(s_valorDefecto, lng_valorDefecto) Then
                            drp_valor.SelectedValue = Convert.ToInt64(s_valorDefecto)
                        End If

                        btiCargar.OnClientClick = "document.getElementById('" & drpValor.ClientID & "').value=document.getElementById('" & drp_valor.ClientID & "').value;return false;"

                    ' Date and time share the date picker. The two cases differ in how the default
                    ' is parsed and in whether a copy script is attached.
                    Case enu_tipoAtributo.Fecha, enu_tipoAtributo.Hora
                        SetVisibility(False, drp_valor, txl_valorDef, chb_ListavorDef, txt_valorNumericoDef)

                        btiCargar.Visible = AddAttributeDefecto
                        fec_valor.Visible = AddAttributeDefecto

                        If CType(.DataItem("cat_atributo_id_tipoAtributo"), enu_tipoAtributo) = enu_tipoAtributo.Fecha Then
                            ' "-1" and "" both mean no default date; anything else goes through
                            ' cargarFecha.
                            If s_valorDefecto <> "" And s_valorDefecto <> "-1" Then
                                fec_valor.FechaSeleccionada = cargarFecha(s_valorDefecto)
                            End If

                            ' The script copies the values of the text inputs inside the default
                            ' picker's "_dv_fecha" block into the editable picker's inputs by
                            ' position. Both pickers must render the same inputs in the same
                            ' order.
                            btiCargar.OnClientClick = "var i  = 0; $('#" & fec_valor.ClientID & "_dv_fecha input[type=text]').each(function(){ var dato = $('#" & fecv.ClientID & "_dv_fecha input[type=text]')[i]['id'];  var valor = $('#" & fec_valor.ClientID & "_dv_fecha input[type=text]')[i]['value'];  $('#'+dato+'').val(valor);     i++; });return false;"
                        Else
                            ' For time, the "hh" prefix marks the picker as a time picker, which
                            ' f_str_guardarDatoDoc relies on. The default is attached to 1 January
                            ' 1900, so "14:30" becomes 01/01/1900 14:30 and an empty default
                            ' becomes midnight. No copy script is assigned in this branch.
                            fec_valor.a_str_prefijo = "hh"
                            fec_valor.FechaSeleccionada = DateTime.Parse("01/01/1900 " & IIf(String.IsNullOrWhiteSpace(s_valorDefecto), "00:00", s_valorDefecto))
                        End If
                    Case enu_tipoAtributo.ListaMultiple
                        SetVisibility(False, txl_valorDef, txt_valor, drp_valor, txt_valorNumericoDef, fec_valor)
                        btiCargar.Visible = AddAttributeDefecto
                        chb_ListavorDef.Visible = AddAttributeDefecto
                        s_bindControl(.DataItem("id_atributo"), chb_ListavorDef)
                        Dim values = New String() {"||", "&&"}

                        ' Stored multiple selections separate option ids with "||" or "&&", so
                        ' "3||7&&9" checks options 3, 7 and 9. Ids that are not among the options
                        ' are ignored.
                        Dim values_string = s_valorDefecto.Split(values, StringSplitOptions.None)

                        For Each value As Integer In Enumerable.Range(0, values_string.Length)

                            If chb_ListavorDef.Items.FindByValue(values_string(value)) IsNot Nothing Then
                                chb_ListavorDef.Items().FindByValue(values_string(value)).Selected = True
                            End If

                        Next
                        ' The script copies the checked boxes to the editable list by index, so
                        ' both lists must hold the same options in the same order. Both are bound
                        ' by s_bindControl from the same query ordered by "orden". Boxes are only
                        ' checked, never unchecked.
                        btiCargar.OnClientClick = "var i  = 0; $('#" & chb_ListavorDef.ClientID & " input[type=checkbox]').each(function(){    if (this.checked) { var dato = $('#" & chbValores.ClientID & " input[type=checkbox]')[i]['id'];  $('#'+dato+'').prop('checked', true); }    i++; });return false;"

                    ' Unknown types get no default controls and no load button.
                    Case Else
                        SetVisibility(False, hypLink, txt_valor, txl_valorDef, drp_valor, chb_ListavorDef, txt_valorNumericoDef, fec_valor)
                        btiCargar.Visible = False
                End Select
            End With
        End If

        ' The counter accumulates across the rows bound so far, so the load-all button on the
        ' first row appears as soon as one row has a default.
        If a_int_cantidadDefecto > 0 Then
            btiCargarTodo = CType(grvDatos.Rows(0).FindControl("bti_cargarTodo"), BotonImagen)
            btiCargarTodo.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Sets Visible on every control passed in. Every control named by the callers must exist in
    ''' the row template, since a Nothing entry throws.
    ''' </summary>
    Private Sub SetVisibility(ByVal visible As Boolean, ByVal ParamArray controls As Control())
        For Each control As Control In controls
            control.Visible = visible
        Next
    End Sub

    ''' <summary>
    ''' Parses a "/"-separated date after padding the first part to two digits, so "5/03/2020"
    ''' becomes "05/03/2020" before DateTime.Parse with the current culture. When the text does not
    ''' split into exactly three parts, nothing is assigned and the function returns the default
    ''' DateTime.
    ''' </summary>
    Function cargarFecha(ByVal fecha As String) As DateTime
        Dim fechastring() As String
        fechastring = Split(fecha, "/")

        If Len(fechastring(0)) = 1 Then
            fechastring(0) = "0" & fechastring(0)
        End If

        If fechastring.Length = 3 Then
            cargarFecha = DateTime.Parse(fechastring(0) & "/" & fechastring(1) & "/" & fechastring(2))
        End If
    End Function

    ''' <summary>
    ''' Fills the editable controls of a row from its stored value, according to the attribute type.
    ''' Section header rows instead become a full-width title with no editors.
    ''' </summary>
    Sub s_colocarValores(ByVal p_dtr_fila As GridViewRow)
        Dim s_valor As String = ""
        Dim i_id As Integer = IIf(p_dtr_fila.DataItem("id_opcionatributo").GetType.ToString.ToLower = "system.dbnull", 0, p_dtr_fila.DataItem("id_opcionatributo"))
        Dim txtValor As TextBox = CType(p_dtr_fila.FindControl("txtValor"), TextBox)
        Dim txlValor As TextBox = CType(p_dtr_fila.FindControl("txlValor"), TextBox)
        Dim drpValor As DropDownList = CType(p_dtr_fila.FindControl("drpValor"), DropDownList)
        Dim hypLink As HyperLink = CType(p_dtr_fila.FindControl("hypLink"), HyperLink)
        Dim chbValores As CheckBoxList = CType(p_dtr_fila.FindControl("chbValores"), CheckBoxList)
        Dim txtValorNumerico As TextBox = CType(p_dtr_fila.FindControl("txtValorNumerico"), TextBox)
        Dim fecValor As controles_general_fechaAvanzada = CType(p_dtr_fila.FindControl("fecValor"), controles_general_fechaAvanzada)

        Dim lblIdAtributo As Label = CType(p_dtr_fila.FindControl("lblIdAtributo"), Label)
        Dim txtDescList As TextBox = CType(p_dtr_fila.FindControl("txtDescList"), TextBox)
        Dim lbl_unidad As Label = CType((p_dtr_fila.FindControl("lbl_unidad")), Label)

        ' Section rows get an empty lblIdAtributo. Both save paths skip rows whose attribute id
        ' label is empty, so section rows are never saved.
        If p_dtr_fila.DataItem("cat_atributo_id_seccionAtributo").GetType.ToString = "System.DBNull" Or (p_dtr_fila.DataItem("cat_atributo_id_seccionAtributo").GetType.ToString <> "System.DBNull" And p_dtr_fila.DataItem("id_Atributo").ToString = "0") Then
            txtValor.Visible = False
            txlValor.Visible = False
            drpValor.Visible = False
            chbValores.Visible = False
            txtValorNumerico.Visible = False
            fecValor.Visible = False
            txtDescList.Visible = False
            lblIdAtributo.Text = ""
            ' The title cell spans both columns and the value cell is hidden, so the section title
            ' reads as a heading.
            p_dtr_fila.Cells(0).ColumnSpan = 2
            p_dtr_fila.Cells(1).Style("display") = "none"
            CType(p_dtr_fila.FindControl("lbl_tituloSeccion"), Label).CssClass = "lbl_tituloResaltado"
            Exit Sub
        Else
            s_valor = p_dtr_fila.DataItem("valor")
            lblIdAtributo.Text = p_dtr_fila.DataItem("id_atributo")
            lbl_unidad.Text = p_dtr_fila.DataItem("unidad") & "     "
            txtDescList.Text = p_dtr_fila.DataItem("valor")
            CType(p_dtr_fila.FindControl("lbl_tituloSeccion"), Label).CssClass = "lbl_inf"
            ' Attribute rows are indented under their section with six non-breaking spaces added
            ' before the title.
            CType(p_dtr_fila.FindControl("lbl_tituloSeccion"), Label).Text = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & CType(p_dtr_fila.FindControl("lbl_tituloSeccion"), Label).Text
        End If

        With p_dtr_fila
            Select Case CType(.DataItem("cat_atributo_id_tipoAtributo"), enu_tipoAtributo)
                Case enu_tipoAtributo.Fecha, enu_tipoAtributo.Hora
                    txlValor.Visible = False
                    txtValor.Visible = False
                    drpValor.Visible = False
                    chbValores.Visible = False
                    txtValorNumerico.Visible = False
                    fecValor.Visible = True

                    If CType(.DataItem("cat_atributo_id_tipoAtributo"), enu_tipoAtributo) = enu_tipoAtributo.Fecha Then
                        ' VB passes the property ByRef through a temporary and writes it back
                        ' after the call. A value that fails to parse therefore leaves the picker
                        ' at DateTime.MinValue.
                        Date.TryParse(s_valor, fecValor.FechaSeleccionada)
                    Else
                        fecValor.a_str_prefijo = "hh"
                        ' A stored time must be exactly "HH:mm", such as "08:05"; "8:05" fails and
                        ' leaves MinValue.
                        Date.TryParseExact(s_valor, "HH:mm", Nothing, DateTimeStyles.None, fecValor.FechaSeleccionada)
                    End If

                    txtDescList.Visible = False
                Case enu_tipoAtributo.Lista, enu_tipoAtributo.ListaArchivo, enu_tipoAtributo.ListaDesignada

                    txlValor.Visible = False
                    txtValor.Visible = False
                    drpValor.Visible = True
                    chbValores.Visible = False
                    txtValorNumerico.Visible = False
                    fecValor.Visible = False
                    s_bindControl(.DataItem("id_atributo"), drpValor, .DataItem("obligatorio"))
                    ' Selects the stored option, or the first item, the placeholder, when none is
                    ' stored. A stored id missing from the options makes the SelectedValue setter
                    ' throw.
                    drpValor.SelectedValue = IIf(i_id = 0, drpValor.Items(0).Value, i_id)
                    txtDescList.Visible = True
                    ' For list types, txtDescList carries the free-text detail stored with the
                    ' option.
                    txtDescList.Attributes.Add("placeholder", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                Case enu_tipoAtributo.ListaMultiple

                    txlValor.Visible = False
                    txtValor.Visible = False
                    drpValor.Visible = False
                    chbValores.Visible = True
                    txtValorNumerico.Visible = False
                    fecValor.Visible = False
                    s_bindControl(.DataItem("id_atributo"), chbValores)
                    Dim values = New String() {"||", "&&"}
                    ' Uses the same "||"/"&&" separators as the default value, so the stored and
                    ' default formats must agree.
                    Dim values_string = s_valor.Split(values, StringSplitOptions.None)
                    For Each item As Integer In Enumerable.Range(0, values_string.Length)
                        If chbValores.Items.FindByValue(values_string(item)) IsNot Nothing Then
                            chbValores.Items().FindByValue(values_string(item)).Selected = True
                        End If
                    Next

                    txtDescList.Visible = True
                    ' For multiple selection, the detail box shows the "atributo" column instead
                    ' of the stored value.
                    s_valor = .DataItem("atributo").ToString()
                    txtDescList.Text = s_valor

                Case enu_tipoAtributo.Monetario
                    txlValor.Visible = False
                    txtValor.Visible = False
                    drpValor.Visible = False
                    chbValores.Visible = False
                    txtValorNumerico.Visible = True
                    ' The keypress handler receives the current culture's currency decimal
                    ' separator, so typed amounts follow that culture.
                    txtValorNumerico.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                    txtValorNumerico.Text = s_valor
                    fecValor.Visible = False
                    txtDescList.Visible = False
                Case enu_tipoAtributo.Memo
                    txlValor.Visible = False
                    txtValor.Visible = True
                    ' The link is shown for memos; its target is set afterwards by s_cargarDefecto
                    ' from the stored URLs.
                    hypLink.Visible = True
                    drpValor.Visible = False
                    chbValores.Visible = False
                    txtValorNumerico.Visible = False
                    txtValor.Text = s_valor
                    fecValor.Visible = False
                    txtDescList.Visible = False
                Case enu_tipoAtributo.Memo_Avanzado
                    txlValor.Visible = True
                    hypLink.Visible = True

                    txtValor.Visible = False
                    drpValor.Visible = False
                    chbValores.Visible = False
                    txtValorNumerico.Visible = False
                    txlValor.Text = s_valor
                    fecValor.Visible = False
                    txtDescList.Visible = False
                ' Simple text is shown read-only on a grey background.
                Case enu_tipoAtributo.SimpleTexto

                    txtValor.Text = s_valor
                    txtValor.Visible = True
                    txtValor.Style.Item("background") = "rgb(200,200,200)"
                    txtValor.ReadOnly = True
                    hypLink.Visible = False
                    txlValor.Visible = False
                    drpValor.Visible = False
                    chbValores.Visible = False
                    txtValorNumerico.Visible = False
                    fecValor.Visible = False
                    txtDescList.Visible = False
                Case Else
                    txtValor.Visible = False
                    hypLink.Visible = False
                    txlValor.Visible = False
                    drpValor.Visible = False
                    chbValores.Visible = False
                    txtValorNumerico.Visible = False
                    fecValor.Visible = False
                    txtDescList.Visible = False

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Binds a drop-down to an attribute's options ordered by "orden" and inserts a "select"
    ''' placeholder at index 0. The placeholder value is "" for mandatory attributes and "0"
    ''' otherwise. On save, IsNumeric turns both into option 0.
    ''' </summary>
    Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_drp As DropDownList, ByVal p_bol_obligatorio As Boolean)
        p_drp.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_drp.DataTextField = "opcionatributo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        p_drp.Items.Insert(0, New WebControls.ListItem(res_controles.seleccioneLista, IIf(p_bol_obligatorio, "", "0")))
    End Sub

    ''' <summary>
    ''' The checkbox list gets no placeholder, so leaving every box unchecked means no selection.
    ''' </summary>
    Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_chb As CheckBoxList)
        p_chb.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_chb.DataValueField = "id"
        p_chb.DataTextField = "opcionatributo"
        p_chb.DataBind()
    End Sub

    ''' <summary>
    ''' Saves one equipment row and returns the insert or update message, or "" when nothing was
    ''' written. The original value and option are recorded before the row's input overwrites them,
    ''' so that an existing record is updated only when something changed.
    ''' </summary>
    Function f_str_guardarDato(ByVal p_fila As GridViewRow) As String

        Dim lbl_tipoAtributo As Label = CType(p_fila.FindControl("lbl_tipoAtributo"), Label)
        Dim lbl_id As Label = CType(p_fila.FindControl("lbl_id"), Label)
        Dim lblIdAtributo As Label = CType(p_fila.FindControl("lblIdAtributo"), Label)
        Dim a_obj_miequipoAtributo As equ_equipoAtributo
        Dim s_resultado As String = ""
        'Para identificar si el equipoAttributo ya esta cargado, se cargcon el metodo de insert sino con el de Update con el i
        If lbl_id.Text <> "" Then
            a_obj_miequipoAtributo = New equ_equipoAtributo(CType(lbl_id.Text, Integer), web.f_int_usuarioActual)
        Else
            a_obj_miequipoAtributo = New equ_equipoAtributo(web.f_int_usuarioActual)
        End If

        Dim s_valorAtributo As String = a_obj_miequipoAtributo.a_str_equipoAtributo
        Dim i_valorAtributoId As Integer = a_obj_miequipoAtributo.a_int_id_opcionAtributo

        a_obj_miequipoAtributo.a_int_id_equipo = a_int_idRegistro
        a_obj_miequipoAtributo.a_int_id_atributo = CInt(lblIdAtributo.Text)


        Dim i_id_tipoAtributo As Integer = CType(lbl_tipoAtributo.Text, Integer)
        '   Busca que tipo de atributo es para ver cual obtener
        Select Case i_id_tipoAtributo
            Case enu_tipoAtributo.Fecha
                Dim fechaValor As controles_general_fechaAvanzada = CType((p_fila.FindControl("fecValor")), controles_general_fechaAvanzada)
                a_obj_miequipoAtributo.a_str_equipoAtributo = fechaValor.FechaSeleccionada
                ' A date picker left empty renders as "00:00". That is stored as 1 January 1900 in
                ' string form rather than as a time.
                If a_obj_miequipoAtributo.a_str_equipoAtributo = "00:00" Then
                    a_obj_miequipoAtributo.a_str_equipoAtributo = #1/1/1900#
                End If
            Case enu_tipoAtributo.Hora
                Dim horaValor As controles_general_fechaAvanzada = CType((p_fila.FindControl("fecValor")), controles_general_fechaAvanzada)
                a_obj_miequipoAtributo.a_str_equipoAtributo = horaValor.Horavalor
            Case enu_tipoAtributo.Lista, enu_tipoAtributo.ListaArchivo, enu_tipoAtributo.ListaDesignada
                Dim drpValor As DropDownList = CType(p_fila.FindControl("drpValor"), DropDownList)
                ' Both "" and "0" from the placeholder give option 0, which counts as no option
                ' when deciding whether to insert.
                a_obj_miequipoAtributo.a_int_id_opcionAtributo = IIf(IsNumeric(drpValor.SelectedValue), drpValor.SelectedValue, 0)
                'esta condicion valida si es el tipo descripcionlista para que actualize el querterributo con la descripcion
                If enu_tipoAtributo.Lista = CInt(lbl_tipoAtributo.Text) Then
                    a_obj_miequipoAtributo.a_str_equipoAtributo = CType(p_fila.FindControl("txtDescList"), TextBox).Text
                Else
                    a_obj_miequipoAtributo.a_str_equipoAtributo = String.Empty
                End If

            Case enu_tipoAtributo.ListaMultiple

                Dim chbValores As CheckBoxList = CType(p_fila.FindControl("chbValores"), CheckBoxList)
                Dim txtDescList As TextBox = CType(p_fila.FindControl("txtDescList"), TextBox)
                ' The cache is loaded once per click and shared by every later multiple-selection
                ' row. That method writes its own messages to lbl_mensaje, so this function
                ' returns "" for such rows.
                If m_dtt_atributosEquipo Is Nothing Then
                    m_dtt_atributosEquipo = equ_equipoAtributo.f_dttequ_equipoAtributos("id_equipo=" & Me.a_int_idRegistro & " AND active = 1", "", "id,id_opcionatributo", web.f_str_empresaActual("equ_equipo"))
                End If
                s_guardarMultipleSeleccionConID(chbValores, CInt(lblIdAtributo.Text), txtDescList)
            Case enu_tipoAtributo.Monetario
                Dim txtValorNumerico As TextBox = CType(p_fila.FindControl("txtValorNumerico"), TextBox)
                a_obj_miequipoAtributo.a_str_equipoAtributo = txtValorNumerico.Text
            Case enu_tipoAtributo.Memo
                Dim txtValor As TextBox = CType(p_fila.FindControl("txtValor"), TextBox)
                a_obj_miequipoAtributo.a_str_equipoAtributo = txtValor.Text
            Case enu_tipoAtributo.Memo_Avanzado
                Dim txtlValor As TextBox = CType(p_fila.FindControl("txlvalor"), TextBox)
                a_obj_miequipoAtributo.a_str_equipoAtributo = txtlValor.Text
            Case Else
                a_obj_miequipoAtributo.a_str_equipoAtributo = ""
        End Select
        'Si es nuevo lo carga sino lo actualiza
        If a_obj_miequipoAtributo.a_int_id = 0 And i_id_tipoAtributo <> enu_tipoAtributo.ListaMultiple Then
            If a_obj_miequipoAtributo.a_str_equipoAtributo <> "" Or a_obj_miequipoAtributo.a_int_id_opcionAtributo > 0 Then
                s_resultado = a_obj_miequipoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipoAtributo"), Nothing)
            End If
        Else
            ' An existing record is updated when its text changed or, for list types, when the
            ' chosen option changed. Otherwise no write is made.
            If s_valorAtributo <> a_obj_miequipoAtributo.a_str_equipoAtributo And i_id_tipoAtributo <> enu_tipoAtributo.ListaMultiple Then
                s_resultado = a_obj_miequipoAtributo.f_strActualizar(Nothing)
            ElseIf i_valorAtributoId <> a_obj_miequipoAtributo.a_int_id_opcionAtributo And (i_id_tipoAtributo = enu_tipoAtributo.Lista OrElse i_id_tipoAtributo = enu_tipoAtributo.ListaArchivo OrElse i_id_tipoAtributo = enu_tipoAtributo.ListaDesignada) Then
                s_resultado = a_obj_miequipoAtributo.f_strActualizar(Nothing)
            End If
        End If

        Return s_resultado
    End Function

    ''' <summary>
    ''' Saves one document row. The value comes from whichever editor s_colocarValores made visible,
    ''' and it returns the insert or update message. Section rows have an empty attribute id and
    ''' return "".
    ''' </summary>
    Function f_str_guardarDatoDoc(ByVal p_fila As GridViewRow) As String

        Dim txtValor As TextBox = CType(p_fila.FindControl("txtValor"), TextBox)
        Dim drpValor As DropDownList = CType(p_fila.FindControl("drpValor"), DropDownList)
        Dim chbValores As CheckBoxList = CType(p_fila.FindControl("chbValores"), CheckBoxList)
        Dim txtValorNumerico As TextBox = CType(p_fila.FindControl("txtValorNumerico"), TextBox)
        Dim tdSeccion As HtmlControls.HtmlTableCell = CType(p_fila.FindControl("tdSeccion"), HtmlControls.HtmlTableCell)
        Dim lblIdAtributo As Label = CType(p_fila.FindControl("lblIdAtributo"), Label)
        Dim txlvalor As TextBox = CType(p_fila.FindControl("txlValor"), TextBox)
        Dim fecvalor As controles_general_fechaAvanzada = CType(p_fila.FindControl("fecValor"), controles_general_fechaAvanzada)
        Dim txtDescList As TextBox = CType(p_fila.FindControl("txtDescList"), TextBox)
        Dim a_obj_miDocumentoAtributo As doc_documentoAtributo
        Dim s_resultado As String = ""

        'Para identificar si el equipoAttributo ya esta cargado, se cargcon el metodo de insert sino con el de Update con el i
        If lblIdAtributo.Text <> "" Then

            ' Reuses the first record for this document and attribute if one exists, whether or
            ' not it is active. Otherwise a new record is prepared.
            Dim dt_doc = doc_documentoAtributo.f_dttdoc_documentoAtributos("id_documento = " & Me.a_int_idRegistro & " and id_atributo = " & CInt(lblIdAtributo.Text), "", "id", "")

            If dt_doc.Rows.Count > 0 Then
                a_obj_miDocumentoAtributo = New doc_documentoAtributo(dt_doc.Rows(0)("id"), web.f_int_usuarioActual)
            Else
                a_obj_miDocumentoAtributo = New doc_documentoAtributo(web.f_int_usuarioActual)
            End If
            a_obj_miDocumentoAtributo.a_int_id_atributo = CInt(lblIdAtributo.Text)
            a_obj_miDocumentoAtributo.a_int_id_documento = Me.a_int_idRegistro
            ' The visibility checks run in order and later ones win. For Lista, the text comes
            ' from txtDescList and the option from drpValor.
            If txtValor.Visible Then
                a_obj_miDocumentoAtributo.a_str_documentoAtributo = txtValor.Text
            End If
            If txtDescList.Visible Then
                a_obj_miDocumentoAtributo.a_str_documentoAtributo = txtDescList.Text
            End If
            If drpValor.Visible Then
                a_obj_miDocumentoAtributo.a_int_id_opcionAtributo = IIf(IsNumeric(drpValor.SelectedValue), drpValor.SelectedValue, 0)
            End If
            If txtValorNumerico.Visible Then
                a_obj_miDocumentoAtributo.a_str_documentoAtributo = txtValorNumerico.Text
            End If
            ' The picker's "hh" prefix, set while binding, tells time from date.
            If fecvalor.Visible AndAlso fecvalor.a_str_prefijo <> "hh" Then
                a_obj_miDocumentoAtributo.a_str_documentoAtributo = fecvalor.FechaSeleccionada
            End If
            If fecvalor.Visible AndAlso fecvalor.a_str_prefijo = "hh" Then
                a_obj_miDocumentoAtributo.a_str_documentoAtributo = fecvalor.Horavalor
            End If
            ' As for equipment, an empty date that renders "00:00" is stored as 1 January 1900.
            If a_obj_miDocumentoAtributo.a_str_documentoAtributo = "00:00" AndAlso fecvalor.a_str_prefijo <> "hh" Then
                a_obj_miDocumentoAtributo.a_str_documentoAtributo = #1/1/1900#
            End If


            If txlvalor.Visible Then
                a_obj_miDocumentoAtributo.a_str_documentoAtributo = txlvalor.Text
            End If
            ' Multiple selection is reconciled option by option against the cached rows instead of
            ' being written as one record.
            If chbValores.Visible Then
                If m_dtt_atributosEquipo Is Nothing Then
                    m_dtt_atributosEquipo = doc_documentoAtributo.f_dttdoc_documentoAtributos("id_documento=" & Me.a_int_idRegistro & " AND active = 1", "", "id,id_opcionatributo", web.f_str_empresaActual("doc_documento"))
                End If
                s_guardarMultipleSeleccionDoc(chbValores, CInt(lblIdAtributo.Text), txtDescList)
            Else
                ' Unlike the equipment path, every attribute row is inserted or updated on each
                ' save, whether or not its value changed or is empty.
                If a_obj_miDocumentoAtributo.a_int_id = 0 Then
                    s_resultado = a_obj_miDocumentoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_documentoAtributo"), Nothing)
                Else
                    s_resultado = a_obj_miDocumentoAtributo.f_strActualizar(Nothing)
                End If
            End If
        End If

        Return s_resultado
    End Function


    ''' <summary>
    ''' Saves every grid row for equipment or documents and then rebinds. The local string
    ''' lbl_mensaje shadows the label field, which is reached through Me.
    ''' </summary>
    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        Dim lbl_mensaje As String = ""
        If Me.a_int_uso = 1 Then 'La información a guardar es de equipos
            For Each row As GridViewRow In grvDatos.Rows
                If CType(row.FindControl("lblIdAtributo"), Label).Text <> "" Then
                    lbl_mensaje &= f_str_guardarDato(row)
                End If
            Next
            Me.lbl_mensaje.Text = lbl_mensaje

        ElseIf a_int_uso = 2 Then 'La informacion a guardar es de docs
            ' A new document is inserted first from the draft file, and that sets
            ' a_int_idRegistro. The attribute rows are then saved against the new id.
            If a_int_idRegistro = 0 Then ' SI no tiene valor en a_int_idReg se quiere crear el doc

                'SE USA EL FILE PARA MIGRAR VAR DE SESION
                Dim objSerializa As New Serializador
                Dim path As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") + Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual & ".dat"

                m_obj_documento = objSerializa.f_bol_desSerializar(path)

                Me.s_guardarDocumento(m_obj_documento)


                For Each row As GridViewRow In grvDatos.Rows
                    lbl_mensaje &= f_str_guardarDatoDoc(row)
                    Me.lbl_mensaje.Text = lbl_mensaje
                Next
                ' Listeners receive the new document id, and the master page's "upp_barra"
                ' UpdatePanel is refreshed.
                RaiseEvent aceptar(Me, New CommandEventArgs("", Me.a_int_idRegistro))
                CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            Else 'ya se tiene un documento y se va a actualizar

                For Each row As GridViewRow In grvDatos.Rows
                    lbl_mensaje &= f_str_guardarDatoDoc(row)
                Next

                Me.lbl_mensaje.Text = lbl_mensaje
            End If

        End If

        ' Rebinding after a creation now takes the existing-document path, because
        ' a_int_idRegistro is set and the draft file is gone.
        Me.s_enlazar()
    End Sub

    ''' <summary>
    ''' Inserts the draft document according to the page name taken from the raw URL, and stores the
    ''' new id in a_int_idRegistro. For requests, work orders and quotations it also records
    ''' equipment traceability with the document's equipment and branch.
    ''' </summary>
    Sub s_guardarDocumento(ByVal p_obj As Object)

        Dim s_pageName As String = Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_"))
        ' A page name not listed below inserts nothing and leaves a_int_idRegistro at its previous
        ' value.
        Select Case s_pageName
            Case "doc_documento_solicitud"
                Dim obj_solicitud As doc_documento_solicitud = CType(p_obj, doc_documento_solicitud)
                obj_solicitud.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                Me.a_int_idRegistro = obj_solicitud.a_int_id

                Equipo.f_str_actualizarTrazabilidadDocumento(obj_solicitud.a_int_id, CType(obj_solicitud, doc_documento_solicitud).a_int_id_equipo, web.f_str_empresaActual("equ_trazabilidad"), web.f_str_licencia(True), web.f_int_usuarioActual, CType(obj_solicitud, doc_documento_solicitud).a_int_id_sucursal)

            Case "doc_documento_ot"
                Dim obj_ot As doc_documento_ot = CType(p_obj, doc_documento_ot)
                obj_ot.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                Me.a_int_idRegistro = obj_ot.a_int_id

                Equipo.f_str_actualizarTrazabilidadDocumento(obj_ot.a_int_id, CType(obj_ot, doc_documento_ot).a_int_id_equipo, web.f_str_empresaActual("equ_trazabilidad"), web.f_str_licencia(True), web.f_int_usuarioActual, CType(obj_ot, doc_documento_ot).a_int_id_sucursal)

            Case "doc_documento_cotizacion"
                Dim obj_Cot As doc_documento_cotizacion = CType(p_obj, doc_documento_cotizacion)
                obj_Cot.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                Me.a_int_idRegistro = obj_Cot.a_int_id

                Equipo.f_str_actualizarTrazabilidadDocumento(obj_Cot.a_int_id, CType(obj_Cot, doc_documento_cotizacion).a_int_id_equipo, web.f_str_empresaActual("equ_trazabilidad"), web.f_str_licencia(True), web.f_int_usuarioActual, CType(obj_Cot, doc_documento_cotizacion).a_int_id_sucursal)

            Case "doc_documento_salida"
                Dim obj_salida As doc_documento_salida = CType(p_obj, doc_documento_salida)
                obj_salida.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                Me.a_int_idRegistro = obj_salida.a_int_id

            Case "doc_documento_entrada"
                Dim obj_entrada As doc_documento_entrada = CType(p_obj, doc_documento_entrada)
                obj_entrada.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                Me.a_int_idRegistro = obj_entrada.a_int_id

            Case "doc_documento_ordenCompra"
                Dim obj_ordenCompra As doc_documento_ordenCompra = CType(p_obj, doc_documento_ordenCompra)
                obj_ordenCompra.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                Me.a_int_idRegistro = obj_ordenCompra.a_int_id

            Case "doc_documento_requisicion"
                Dim obj_requisicion As doc_documento_requisicion = CType(p_obj, doc_documento_requisicion)
                obj_requisicion.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                Me.a_int_idRegistro = obj_requisicion.a_int_id

            Case "doc_documento_traslado"
                Dim obj_Traslado As doc_documento_traslado = CType(p_obj, doc_documento_traslado)
                obj_Traslado.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                Me.a_int_idRegistro = obj_Traslado.a_int_id

        End Select

        ' The hosting page must be a FormularioDocumento, or this cast throws. It runs its
        ' post-creation actions with the new id.
        CType(Page, FormularioDocumento).s_accionesAlCrearDocumento(Nothing, Me.a_int_idRegistro, Nothing)


        ' The draft file is deleted after the insert, so a later s_enlazar with id 0 finds no
        ' draft.
        Dim path As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") + Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual & ".dat"
        If File.Exists(path) Then
            File.Delete(path)
        End If
    End Sub
    ''' <summary>
    ''' Raised with the new document id after a creation, and raised again by OnAceptar.
    ''' </summary>
    Public Event aceptar As EventHandler

    ''' <summary>
    ''' Equipment version of the multiple-selection reconciliation, called by f_str_guardarDato. It
    ''' takes an existing record's id straight from the cached row instead of querying again.
    ''' </summary>
    Sub s_guardarMultipleSeleccionConID(ByVal p_chb As CheckBoxList, ByVal p_int_idAtributo As Integer, ByVal p_txt_observaciones As TextBox)
        Dim a_obj_miequipoAtributo As equ_equipoAtributo
        Dim al_AtributostoDelete As New ArrayList
        Dim dv_atributos As New DataView(m_dtt_atributosEquipo)
        For Each item As ListItem In p_chb.Items

            dv_atributos.RowFilter = "id_opcionatributo=" & item.Value
            If item.Selected Then
                If dv_atributos.Count = 0 Then 'no existe
                    'inserta
                    a_obj_miequipoAtributo = New equ_equipoAtributo(0, web.f_int_usuarioActual)
                    a_obj_miequipoAtributo.a_int_id_atributo = p_int_idAtributo
                    a_obj_miequipoAtributo.a_int_id_equipo = Me.a_int_idRegistro
                    a_obj_miequipoAtributo.a_int_id_opcionAtributo = CInt(item.Value)
                    a_obj_miequipoAtributo.a_str_equipoAtributo = p_txt_observaciones.Text
                    lbl_mensaje.Text &= a_obj_miequipoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"), Nothing)
                Else 'existe
                    'actualiza
                    a_obj_miequipoAtributo = New equ_equipoAtributo(CInt(dv_atributos.Item(0).Item("id")), web.f_int_usuarioActual)
                    a_obj_miequipoAtributo.a_str_equipoAtributo = p_txt_observaciones.Text
                    lbl_mensaje.Text &= a_obj_miequipoAtributo.f_strActualizar(Nothing)
                End If
            Else
                For i As Int32 = 0 To dv_atributos.Count - 1
                    al_AtributostoDelete.Add(dv_atributos(i)("id"))
                Next
            End If
        Next
        'Borra los  equipos atributos que se desmarcaron
        For Each var As Int32 In al_AtributostoDelete
            a_obj_miequipoAtributo = New equ_equipoAtributo(var, web.f_int_usuarioActual)
            a_obj_miequipoAtributo.a_bol_active = False
            lbl_mensaje.Text &= a_obj_miequipoAtributo.f_strActivar(Nothing)
        Next

    End Sub
    ' Aquí el desarrollo para poder realizar las validaciones del componente
    Public Overrides Sub OnAceptar(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Passes the base class's accept notification on to this control's listeners, with the
        ' same sender and arguments.
        RaiseEvent aceptar(sender, e)
    End Sub

End Class
End Namespace
