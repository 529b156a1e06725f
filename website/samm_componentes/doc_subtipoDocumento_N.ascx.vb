' Provides the create, edit, view and search form for document subtype records, with labels and
' tool tips read from resource files. On the first request Page_Load calls s_inicializarControles,
' which loads label texts, fills the two dropdowns, applies the "tid" and "id" query-string values
' and, when an id is present, calls s_enlazar to load the record and choose the form state. The
' inherited a_enu_estadoFormulario drives both s_cambiarEstadoControles, which restyles and locks
' or unlocks the fields, and imbGuardar_Click. In Insertar state that click saves through
' s_guardarFormulario; in Buscar state it sends the filter from f_str_obtenerFiltro to the grid.
' a_int_idRegistroSeleccionado, a_str_uid and m_bol_registroEditable carry the loaded record's
' identity and editability between these steps.
Imports capadatos.samm_datos
Imports samm_logica
Imports Newtonsoft.Json
Imports System.Web.UI
Imports System.Web.UI.WebControls



Namespace samm_componentes
Partial Public Class controles_seg_doc_subtipoDocumento_N
    Inherits website.samm_web.formularioASCX

#Region "PROPIEDADES"
    ''' <summary>
    ''' Indica si el registro es editable o no
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_bol_registroEditable As Boolean
#End Region


    'Initialize values on page load
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Initialization runs only on the first request, so a postback such as the save click does
        ' not reset the values the user chose before the event handler reads them.
        If Not (IsPostBack) Then
            s_inicializarControles()
        End If
    End Sub


#Region "EVENTOS"

    ''' <summary>
    ''' Acts only in the Insertar and Buscar states; in any other state the click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar Then
            s_guardarFormulario()
            ' The grid event is raised with command "guardarRegistro" after every save attempt,
            ' including one whose error text s_guardarFormulario put in lbl_mensaje.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' The command argument is the WHERE fragment built from the current field values, for
            ' example "1=1 and [id_tipoDocumento] =4" when only the type lookup holds 4.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Activa/desactiva ayudas
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' The help attributes are set on the server and take effect on the client only after this
        ' postback renders the page again.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "METODOS PUBLICOS"

    'Initialize variables
    Public Sub s_inicializarControles()
        'titulos
        lbl_subtipoDocumento.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        ' Each caption is looked up by key in the "res_metadata" resource file, so changing a
        ' caption means editing that file rather than this code.
        lbl_subtipoDocumento_codigo.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento_codigo")
        lbl_id_tipoDocumento.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_id_tipodocumento")
        lbl_prefijo.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_prefijo")
        lbl_consecutivo.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_consecutivo")
        ' The validation summary header comes from "res_mensajes", not from "res_metadata" like
        ' the labels.
        vlsFormulario.HeaderText = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        lbl_programar.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_programarplaneadas")
        lbl_carg_solicitante.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_cargar_solicitante")
        lbl_carg_urgente.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_urgente")
        lbl_centroCosto.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_cargar_centrocosto")
        lbl_incoterm.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_cargar_incoterm")
        lbl_bloqueaDes.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_bloquearDespacho")
        lbl_ejecDevolucion.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_ejecDevolucion")
        lbl_cerrarSol.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_cerrarSol")
        lbl_tipocobro.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_tipoCobro")
        lbl_archivosAdjuntosApp.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_archivosAdjuntosApp")
        lbl_mostrarpendiente.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_mostrarPendiente")
        lbl_cantidadAuxiliar.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_cantidadAuxiliar")

        ' The list is cleared first because this method is public and may run again, which would
        ' otherwise duplicate every item.
        drp_tipocobro.Items.Clear()
        For Each v_enu_tipocobro As enu_tipoCobro In [Enum].GetValues(GetType(enu_tipoCobro))
            ' Each enum member becomes one item. Its text is the "res_etiquetas_doc" entry named
            ' after the member and its value is the member's integer, so a member worth 2 gives
            ' the value "2", which s_guardarFormulario reads back with CInt.
            drp_tipocobro.Items.Add(New ListItem(website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", v_enu_tipocobro.ToString), CInt(v_enu_tipocobro)))
        Next


        'Llenar el drop down con los tipos de archivos adjuntos segun la configuracion
        drp_archivosAdjuntosApp.Items.Clear()
        For Each v_enu_arch_ant As enu_archivosAdjuntosAPP In [Enum].GetValues(GetType(enu_archivosAdjuntosAPP))
            ' Ninguno is never offered as a choice. s_guardarFormulario stores Ninguno itself
            ' whenever the subtype's document type is not 2.
            If v_enu_arch_ant <> enu_archivosAdjuntosAPP.Ninguno Then
                ' The item text comes from the resource key "archivosAdjuntosAPP_" followed by the
                ' member name.
                drp_archivosAdjuntosApp.Items.Add(New ListItem(website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", String.Concat("archivosAdjuntosAPP_", v_enu_arch_ant.ToString)), v_enu_arch_ant))
            End If
        Next

        'valores
        If Not Request.QueryString("tid") = "" Then
            ' Each right-hand side is a comparison that yields a Boolean. The cobro row shows only
            ' for tid 5 and the attachments row only for tid 2. A non-numeric tid makes CInt
            ' throw.
            tr_tipoCobro.Visible = 5 = CInt(Request.QueryString("tid"))
            tr_archivosAdjuntosApp.Visible = 2 = CInt(Request.QueryString("tid"))
            ' This exact filter string is compared later, both here and in
            ' s_ocultarControlesBusqueda and s_guardarFormulario. A tid of "07" gives "id=07",
            ' which matches none of "id=7", "id=3" or "id=1".
            bus_tipoDocumento.a_str_filtros = "id=" & Request.QueryString("tid")
            bus_tipoDocumento.ValorSeleccionado = CInt(Request.QueryString("tid"))
            bus_tipoDocumento.a_bln_obligatorio = True
            ' For these three types the solicitante choice is shown with a default: 0 for type 1,
            ' and 1 for types 3 and 7.
            If bus_tipoDocumento.a_str_filtros = "id=7" Or bus_tipoDocumento.a_str_filtros = "id=3" Or bus_tipoDocumento.a_str_filtros = "id=1" Then
                lbl_carg_solicitante.Visible = True
                rbl_carg_solicitante.Visible = True
                If bus_tipoDocumento.a_str_filtros = "id=1" Then
                    rbl_carg_solicitante.SelectedValue = 0
                End If
                If bus_tipoDocumento.a_str_filtros = "id=3" Or bus_tipoDocumento.a_str_filtros = "id=7" Then
                    rbl_carg_solicitante.SelectedValue = 1
                End If
            End If

            ' The tid value is passed as the first constructor argument here. The block-despatch
            ' and return pairs are shown only when the loaded object's a_int_id equals 9, and are
            ' hidden otherwise.
            If (New doc_subtipoDocumento(CInt(Request.QueryString("tid")), website.samm_web.web.f_int_usuarioActual)).a_int_id = 9 Then
                rbl_bloqueaDes.Visible = True
                lbl_bloqueaDes.Visible = True
                rbl_ejecDevolucion.Visible = True
                lbl_ejecDevolucion.Visible = True

            Else
                rbl_bloqueaDes.Visible = False
                lbl_bloqueaDes.Visible = False
                rbl_ejecDevolucion.Visible = False
                lbl_ejecDevolucion.Visible = False
            End If

        End If
        ' A missing "id" converts to 0 through CInt. Both objects are loaded with the same
        ' arguments; only str_dato1 feeds the radio defaults below.
        Dim str_dato1 As New doc_subtipoDocumento(CInt(Request.QueryString("id")), website.samm_web.web.f_int_usuarioActual)
        Dim str_dato As New doc_subtipoDocumento(CInt(Request.QueryString("id")), website.samm_web.web.f_int_usuarioActual)
        ' Replaces the lookup value set from tid with the type of the record loaded by id.
        bus_tipoDocumento.ValorSeleccionado = str_dato.a_int_id_tipoDocumento
        ' The urgent option appears only when this query returns an active, urgent document type
        ' with the selected id in the current company.
        Dim doc_tipoDocumento_c = doc_tipoDocumento.f_dttdoc_tipoDocumentos("active = 1 and esUrgente = 1 and id = " & bus_tipoDocumento.ValorSeleccionado & " ", "", "", website.samm_web.web.f_str_empresaActual())
        ' Cost center, auxiliary quantity and incoterm are always visible, whatever the type.
        lbl_centroCosto.Visible = True
        rbl_centroCosto.Visible = True
        lbl_cantidadAuxiliar.Visible = True
        rbl_cantidadAuxiliar.Visible = True
        lbl_incoterm.Visible = True
        rbl_incoterm.Visible = True
        If doc_tipoDocumento_c.Rows.Count > 0 Then
            lbl_carg_urgente.Visible = True
            rbl_carg_urgente.Visible = True
        Else
            lbl_carg_urgente.Visible = False
            rbl_carg_urgente.Visible = False
        End If

        ' Each radio list uses "1" for True and "0" for False. The same encoding is turned back
        ' into Booleans when s_guardarFormulario saves.
        If str_dato1.a_bol_valUrgente = True Then
            rbl_carg_urgente.SelectedValue = 1
        Else
            rbl_carg_urgente.SelectedValue = 0
        End If

        If str_dato1.a_bol_verCentroCosto = True Then
            rbl_centroCosto.SelectedValue = 1
        Else
            rbl_centroCosto.SelectedValue = 0
        End If

        ' Any non-zero stored value shows as "1", so a stored 2 would be saved back as 1.
        If str_dato1.a_int_mostrarPendienteDocumento <> 0 Then
            rbl_mostrarpendien.SelectedValue = 1
        Else
            rbl_mostrarpendien.SelectedValue = 0
        End If
        If str_dato1.a_bol_verIncoterm = True Then
            rbl_incoterm.SelectedValue = 1
        Else
            rbl_incoterm.SelectedValue = 0
        End If
        If str_dato1.a_bol_bloquearDespacho = True Then
            rbl_bloqueaDes.SelectedValue = 1
        Else
            rbl_bloqueaDes.SelectedValue = 0
        End If
        If str_dato1.a_bol_ejecutaDevolucion = True Then
            rbl_ejecDevolucion.SelectedValue = 1
        Else
            rbl_ejecDevolucion.SelectedValue = 0
        End If
        ' The close option exists only for document type 1. For other types it is hidden and
        ' forced to "0", so a save writes False for it.
        If str_dato1.a_int_id_tipoDocumento = 1 Then
            lbl_cerrarSol.Visible = True
            rbl_cerrarSol.Visible = True
            If str_dato1.a_bol_cerrarSol = True Then
                rbl_cerrarSol.SelectedValue = 1
            Else
                rbl_cerrarSol.SelectedValue = 0
            End If
        Else

            lbl_cerrarSol.Visible = False
            rbl_cerrarSol.Visible = False
            rbl_cerrarSol.SelectedValue = 0
        End If

        ' The default 0 is overwritten by s_enlazar with the stored value when an id is present,
        ' which is why the call below comes after it.
        rbl_cantidadAuxiliar.SelectedValue = 0

        ' The query-string text converts implicitly to the Integer parameter. Because s_enlazar
        ' runs after the defaults above, its loaded values win.
        If Request.QueryString("id") <> "" Then s_enlazar(Request.QueryString("id"))

        ' LISTA DE PROPIEDADES QUE TIENEN EL TEXTO SEPARADO POR COMA PARA DIVIDIR LOS RBLs "PROVENIENTES DE ARCHIVO DE RECURSOS"*****************
        ''''''''''''''''''''''RADIO BUTOON RBL_PROGRAMAR
        With rbl_programar
            ' An item whose markup text is "file,key" gets the text of entry "key" in resource
            ' file "file". Only item 0 is tested, so both items must use that format and the list
            ' must have at least two items.
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        ''''''''''''''''''''''RADIO BUTOON RBL_CANTIDAD AUXILIAR
        With rbl_cantidadAuxiliar
            ' Same "file,key" replacement as above for the auxiliary quantity choice. Every block
            ' in this run applies it to one radio list.
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        ''''''''''''''''''''''RADIO BUTOON RBL_MOSTRAR CAMPO PENDIENTES
        With rbl_mostrarpendien
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        ''''''''''''''''''''''RADIO BUTOON RBL_CARGAR_SOLICITANTE
        With rbl_carg_solicitante
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        ''''''''''''''''''''''RADIO BUTOON RBL_CARGAR_URGENTE
        With rbl_carg_urgente
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        ''''''''''''''''''''''RADIO BUTOON RBL_CARGAR_CENTRO_COSTO
        With rbl_centroCosto
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With

        ''''''''''''''''''''''RADIO BUTOON RBL_INCOTERM
        With rbl_incoterm
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        ''''''''''''''''''''''RADIO BUTOON RBL_BLOQUEAR_DODESPACHO
        With rbl_bloqueaDes
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        ''''''''''''''''''''''RADIO BUTOON RBL_EJEC_DEVOLUCION
        With rbl_ejecDevolucion
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        ''''''''''''''''''''''RADIO BUTOON RBL_CERRAR_SOL
        With rbl_cerrarSol
            ' Last of the "file,key" replacements. A resource text that itself contains a comma
            ' would be split again if this method ran a second time.
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the base behaviour first, then restyles the fields for the current state. A state other
    ''' than Consultar, Buscar or Insertar gets only the base behaviour.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.Consultar Then
            ' Consultar hides the range fields and makes the type lookup optional; the "_blo"
            ' classes give the read-only look.
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_subtipoDocumento.CssClass = "txt_formulario_blo"
            txt_subtipoDocumento_codigo.CssClass = "txt_formulario_blo"
            ' The lookup control gets suffix-only class values ("_blo", "_bus" and "") rather than
            ' the text-box classes.
            bus_tipoDocumento.CssClass = "_blo"
            txt_prefijo.CssClass = "txt_formulario_blo"
            txt_consecutivo.CssClass = "txt_entero_blo"
            rbl_programar.CssClass = "rbl_blo"
            rbl_carg_solicitante.CssClass = "rbl_blo"
            rbl_centroCosto.CssClass = "rbl_blo"
            rbl_incoterm.CssClass = "rbl_blo"
            rbl_carg_urgente.CssClass = "rbl_blo"
            rbl_cantidadAuxiliar.CssClass = "rbl_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Fields are cleared before searching because f_str_obtenerFiltro reads them, and
            ' values left from a loaded record would otherwise narrow the search.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_subtipoDocumento.CssClass = "txt_formulario_bus"
            txt_subtipoDocumento_codigo.CssClass = "txt_formulario_bus"
            bus_tipoDocumento.CssClass = "_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            txt_consecutivo.CssClass = "txt_entero_bus"
            rbl_programar.CssClass = "rbl_bus"
            rbl_carg_solicitante.CssClass = "rbl_bus"
            rbl_centroCosto.CssClass = "rbl_bus"
            rbl_incoterm.CssClass = "rbl_bus"
            rbl_cantidadAuxiliar.CssClass = "rbl_bus"
            rbl_carg_urgente.CssClass = "rbl_bus"

        End If

        ' Insertar serves both new records and editing existing ones, since s_enlazar also sets it
        ' for editable records.
        If a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            s_ocultarControlesBusqueda()
            ' Makes the type lookup required in validation group "form" before entry.
            s_controlesEdicion()

            txt_subtipoDocumento.CssClass = "txt_formulario"
            txt_subtipoDocumento_codigo.CssClass = "txt_formulario"
            bus_tipoDocumento.CssClass = ""
            txt_prefijo.CssClass = "txt_formulario"
            txt_consecutivo.CssClass = "txt_entero"
            rbl_programar.CssClass = "rbl"
            rbl_cantidadAuxiliar.CssClass = "rbl"
            rbl_carg_solicitante.CssClass = "rbl"
            rbl_centroCosto.CssClass = "rbl"
            rbl_incoterm.CssClass = "rbl"
            rbl_carg_urgente.CssClass = "rbl"

        End If
    End Sub

    ''' <summary>
    ''' Only the text boxes and the lookup are cleared. Radio lists and dropdowns keep their
    ''' selection, so in Buscar state rbl_programar's choice still reaches the filter.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_subtipoDocumento.Text = ""
        txt_subtipoDocumento_codigo.Text = ""
        bus_tipoDocumento.s_limpiar()
        txt_prefijo.Text = ""
        txt_consecutivo.Text = ""

    End Sub

    ''' <summary>
    ''' Focus goes to the subtype name box by its client ID after the base focus handling.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_subtipoDocumento.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less leave the form unchanged. The record is read from the query-string "id",
    ''' while p_int_idRegistro is the value stored in a_int_idRegistroSeleccionado.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim doc_subtipoDocumento_o As New doc_subtipoDocumento(CInt(Request.QueryString("id")), website.samm_web.web.f_int_usuarioActual)

            'indica que tipo de documento es, para habilitar archivos adjuntos
            tr_tipoCobro.Visible = 5 = doc_subtipoDocumento_o.a_int_id_tipoDocumento
            ' Row visibility is derived again from the loaded record's own type (5 for cobro, 2
            ' for attachments) instead of from tid.
            tr_archivosAdjuntosApp.Visible = 2 = doc_subtipoDocumento_o.a_int_id_tipoDocumento

            ' Type 9 shows the block-despatch and return pair; every other type hides it.
            If doc_subtipoDocumento_o.a_int_id_tipoDocumento = 9 Then
                rbl_bloqueaDes.Visible = True
                lbl_bloqueaDes.Visible = True
                rbl_ejecDevolucion.Visible = True
                lbl_ejecDevolucion.Visible = True

            Else
                rbl_bloqueaDes.Visible = False
                lbl_bloqueaDes.Visible = False
                rbl_ejecDevolucion.Visible = False
                lbl_ejecDevolucion.Visible = False
            End If

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = doc_subtipoDocumento_o.f_str_getUid() 'guardar el uid del subtipo, para bloquear la edición en caso de que ya tenga documentos creados.

            'si el proceso me da el visto bueno ponemos los controles editables
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_subtipoDocumento")
            'enlatar los datos auxiliares si el registro no es editable
            If Not m_bol_registroEditable Then
                ' Auxiliary data is loaded only for read-only records, because only then is the
                ' type shown as text through a_str_tipoDocumento_aux below.
                doc_subtipoDocumento_o.f_str_enlazarAuxiliares()
            End If
            txt_subtipoDocumento.Text = doc_subtipoDocumento_o.a_str_subtipoDocumento
            txt_subtipoDocumento_codigo.Text = doc_subtipoDocumento_o.a_str_subtipoDocumento_codigo

            If m_bol_registroEditable Then
                ' For an editable record the lookup is limited to the record's own type; type 4,
                ' for example, gives the filter "id=4" with that value selected.
                bus_tipoDocumento.ValorSeleccionado = doc_subtipoDocumento_o.a_int_id_tipoDocumento
                bus_tipoDocumento.a_str_filtros = "id=" & doc_subtipoDocumento_o.a_int_id_tipoDocumento
                bus_tipoDocumento.a_str_texto = ""
            Else
                bus_tipoDocumento.a_str_texto = doc_subtipoDocumento_o.a_str_tipoDocumento_aux
            End If

            ' The prefix can be changed only while no document exists for this subtype in the
            ' company scope that f_str_empresaActual returns for "doc_documento".
            txt_prefijo.Enabled = Not Documento.f_bln_existeDocumentoXsubtipoDoc(doc_subtipoDocumento_o.a_int_id, website.samm_web.web.f_str_empresaActual("doc_documento"))

            txt_prefijo.Text = doc_subtipoDocumento_o.a_str_prefijo
            ' IIf yields 1 or 0, matching the radio values "1" and "0".
            rbl_cantidadAuxiliar.SelectedValue = IIf(doc_subtipoDocumento_o.a_bol_cantidadAuxiliar, 1, 0)
            txt_consecutivo.Text = doc_subtipoDocumento_o.a_int_consecutivo
            rbl_programar.SelectedValue = IIf(doc_subtipoDocumento_o.a_bol_programarPlaneadas, 1, 0)
            rbl_carg_solicitante.SelectedValue = IIf(doc_subtipoDocumento_o.a_bol_cargarSolicitante, 1, 0)
            ' Dropdown selections are set from integer strings, which must equal the item values
            ' added in s_inicializarControles.
            drp_tipocobro.SelectedValue = doc_subtipoDocumento_o.a_int_tipoCobro.ToString
            drp_archivosAdjuntosApp.SelectedValue = doc_subtipoDocumento_o.a_int_archivosAdjuntosApp.ToString
            rbl_mostrarpendien.SelectedValue = IIf(doc_subtipoDocumento_o.a_int_mostrarPendienteDocumento <> 0, 1, 0)

            ' a_int_idRegistroSeleccionado was just set to a positive id, so for an editable
            ' record a_bln_puedeEditar decides between Insertar and Consultar.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                End If
            Else 'El registro no es editable
                ' A record that Aplicacion.f_bol_registroEditable rejects is always opened
                ' read-only, whatever the user's rights.
                a_enu_estadoFormulario = enu_estadoFormulario.Consultar
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the selected record (id 0 when creating), copies the form into it, checks the
    ''' consecutive number, then inserts or updates. On success it closes the window, optionally
    ''' returning the id to the opener.
    ''' </summary>
    Public Sub s_guardarFormulario()

        ' a_int_idRegistroSeleccionado must already be set by s_enlazar, or left at 0 for a new
        ' record, before this runs.
        Dim v_doc_subtipoDocumento As New doc_subtipoDocumento(a_int_idRegistroSeleccionado, website.samm_web.web.f_int_usuarioActual)
        Dim v_str_evento As String = ""


        ' Radio values convert implicitly to Boolean: "1" becomes True and "0" becomes False.
        v_doc_subtipoDocumento.a_bol_valUrgente = rbl_carg_urgente.SelectedValue
        v_doc_subtipoDocumento.a_bol_verCentroCosto = rbl_centroCosto.SelectedValue
        v_doc_subtipoDocumento.a_bol_verIncoterm = rbl_incoterm.SelectedValue

        v_doc_subtipoDocumento.a_str_subtipoDocumento = txt_subtipoDocumento.Text
        v_doc_subtipoDocumento.a_str_subtipoDocumento_codigo = txt_subtipoDocumento_codigo.Text
        v_doc_subtipoDocumento.a_bol_bloquearDespacho = rbl_bloqueaDes.SelectedValue
        v_doc_subtipoDocumento.a_bol_ejecutaDevolucion = rbl_ejecDevolucion.SelectedValue
        v_doc_subtipoDocumento.a_bol_cantidadAuxiliar = rbl_cantidadAuxiliar.SelectedValue
        'Cambiar estado de cerrarSol
        v_doc_subtipoDocumento.a_bol_cerrarSol = rbl_cerrarSol.SelectedValue
        v_doc_subtipoDocumento.a_int_tipoCobro = CInt(drp_tipocobro.SelectedValue)
        ' The "1" or "0" string converts to the integer field.
        v_doc_subtipoDocumento.a_int_mostrarPendienteDocumento = rbl_mostrarpendien.SelectedValue
        ' -1 means nothing is selected in the lookup, so the loaded type is kept.
        If bus_tipoDocumento.ValorSeleccionado <> -1 Then v_doc_subtipoDocumento.a_int_id_tipoDocumento = bus_tipoDocumento.ValorSeleccionado
        ' Attachment mode is stored only for document type 2; every other type gets Ninguno.
        v_doc_subtipoDocumento.a_int_archivosAdjuntosApp = IIf(v_doc_subtipoDocumento.a_int_id_tipoDocumento = 2, CInt(drp_archivosAdjuntosApp.SelectedValue), enu_archivosAdjuntosAPP.Ninguno)
        v_doc_subtipoDocumento.a_str_prefijo = txt_prefijo.Text
        ' An empty consecutive box keeps the value already loaded on the object.
        If txt_consecutivo.Text <> "" Then v_doc_subtipoDocumento.a_int_consecutivo = CInt(txt_consecutivo.Text)
        ' The string "1" is compared numerically with 1, so only "1" stores True.
        v_doc_subtipoDocumento.a_bol_programarPlaneadas = IIf(rbl_programar.SelectedValue = 1, True, False)

        ' The solicitante flag is written only for types 7, 3 and 1, as identified by the lookup's
        ' filter string. For other types the loaded value is kept.
        If bus_tipoDocumento.a_str_filtros = "id=7" Or bus_tipoDocumento.a_str_filtros = "id=3" Or bus_tipoDocumento.a_str_filtros = "id=1" Then
            If txt_consecutivo.Text <> "" Then v_doc_subtipoDocumento.a_int_consecutivo = CInt(txt_consecutivo.Text)
            v_doc_subtipoDocumento.a_bol_cargarSolicitante = IIf(rbl_carg_solicitante.SelectedValue = 1, True, False)
        End If


        ' Validation runs before any write. A rejected number stores nothing and shows the
        ' consecutivoInvalido text as the error.
        If Not Documento.f_bol_consecutivoValido(v_doc_subtipoDocumento, website.samm_web.web.f_str_empresaActual()) Then
            v_str_evento = Resources.res_etiquetas_doc.consecutivoInvalido
        Else
            'Guardar el registro
            If a_int_idRegistroSeleccionado = 0 Then
                ' An empty returned string means success; any other text is the error shown below.
                v_str_evento = v_doc_subtipoDocumento.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)
            Else
                v_str_evento = v_doc_subtipoDocumento.f_strActualizar(Nothing)
            End If
        End If
        If v_str_evento <> "" Then
            ' The error is shown as the errorGuardar text, a colon, then the returned message.
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ":" & v_str_evento
        Else
            lbl_mensaje.Text = ""
            ' Reads the subtype again with -1 as the second argument to find its document type.
            ' For type 9 the chosen return setting is also passed to doc_documento_alquiler.
            Dim v_doc_tipoDocumento As New doc_tipoDocumento(New doc_subtipoDocumento(a_int_idRegistroSeleccionado, -1).a_int_id_tipoDocumento, -1)
            If v_doc_tipoDocumento.a_int_id = 9 Then
                doc_documento_alquiler.f_str_actualizarEjecutaDevolucion(a_int_idRegistroSeleccionado, rbl_ejecDevolucion.SelectedValue)
            End If
            ' The saved object's id becomes the selected id, which is what the opener receives
            ' below.
            a_int_idRegistroSeleccionado = v_doc_subtipoDocumento.a_int_id
            'Retornar el ID al formulario que invoco el navegador
            If Not Request.QueryString("nx") = "" Then
                ' When "nx" is given, the opener gets the id and a callback name such as
                ' s_busquedaAvanzada_abc() for nx "abc". nx is JavaScript-string-encoded because
                ' it sits inside a quoted literal.
                CType(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            ' Restyles the fields for whatever state is current after a successful save.
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Starts from "1=1" so that each filled field can simply append " and ..." to the WHERE
    ''' fragment.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim v_str_filtro As String = "1=1"
        ' Single quotes are doubled for the SQL literal: "a'b" becomes like '%a''b%'.
        If Not txt_subtipoDocumento.Text = "" Then v_str_filtro &= " and [subtipoDocumento] like '%" & txt_subtipoDocumento.Text.Replace("'", "''") & "%'"
        If Not txt_subtipoDocumento_codigo.Text = "" Then v_str_filtro &= " and [subtipoDocumento_codigo] like '%" & txt_subtipoDocumento_codigo.Text.Replace("'", "''") & "%'"
        If bus_tipoDocumento.ValorSeleccionado <> -1 Then v_str_filtro &= " and [id_tipoDocumento] =" & bus_tipoDocumento.ValorSeleccionado
        If Not txt_prefijo.Text = "" Then v_str_filtro &= " and [prefijo] like '%" & txt_prefijo.Text.Replace("'", "''") & "%'"
        ' The two consecutive boxes form an inclusive range. "10" and "20" give [consecutivo] >=
        ' 10 and [consecutivo] <= 20. Val reads leading digits only, so "12x" gives 12 and "x"
        ' gives 0.
        If Not txt_consecutivo.Text = "" Then v_str_filtro &= " and [consecutivo] >= " & Val(txt_consecutivo.Text)
        If Not txt_consecutivo_bus.Text = "" Then v_str_filtro &= " and [consecutivo] <= " & Val(txt_consecutivo_bus.Text)
        ' The selected value is appended unquoted as a number, for example "[programarPlaneadas] =
        ' 1".
        If Not String.IsNullOrEmpty(rbl_programar.SelectedValue) Then v_str_filtro &= " and [programarPlaneadas] = " & rbl_programar.SelectedValue.Replace("'", "''")
        Return v_str_filtro
    End Function
#End Region

#Region "METODOS PRIVADOS"
    ''' <summary>
    ''' Activa las ayudas de campos
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        'datos
        txt_subtipoDocumento.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_subtipodocumento") & "')"
        ' Click and focus show the resource help text in the bubble, while blur and any key press
        ' hide the 'tbl_bocadillo' element.
        txt_subtipoDocumento.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_subtipodocumento") & "')"
        txt_subtipoDocumento.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtipoDocumento.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_subtipoDocumento_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_subtipodocumento_codigo") & "')"
        txt_subtipoDocumento_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_subtipodocumento_codigo") & "')"
        txt_subtipoDocumento_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtipoDocumento_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The lookup control takes its help text through its own property instead of script
        ' attributes.
        bus_tipoDocumento.textoBocadillo = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_id_tipodocumento")

        txt_prefijo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_prefijo") & "')"
        txt_prefijo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_prefijo") & "')"
        txt_prefijo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_consecutivo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_consecutivo") & "')"
        txt_consecutivo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_consecutivo") & "')"
        txt_consecutivo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_consecutivo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_programar.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_programarplaneadas") & "')"
        rbl_programar.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_programarplaneadas") & "')"
        ' Inside a radio list the page-level mousedown handler is detached, so a click there does
        ' not hide the bubble it just opened. It is restored on mouse out.
        rbl_programar.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_programar.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_cerrarSol.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_cerrarSol") & "')"
        rbl_cerrarSol.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_cerrarSol") & "')"
        rbl_cerrarSol.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_cerrarSol.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_carg_urgente.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_valUrgente") & "')"
        rbl_carg_urgente.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_valUrgente") & "')"
        rbl_carg_urgente.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_carg_urgente.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_carg_solicitante.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_cargarSolicitante") & "')"
        rbl_carg_solicitante.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_cargarSolicitante") & "')"
        rbl_carg_solicitante.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_carg_solicitante.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_centroCosto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_vercentroCosto") & "')"
        rbl_centroCosto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_vercentroCosto") & "')"
        rbl_centroCosto.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_centroCosto.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_incoterm.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_verIncoterm") & "')"
        rbl_incoterm.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_verIncoterm") & "')"
        rbl_incoterm.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_incoterm.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    ''' <summary>
    ''' Desactivar ayudas
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        'datos
        txt_subtipoDocumento.Attributes.Item("onclick") = ""
        ' Only the click and focus handlers are cleared; the handlers that hide the bubble stay
        ' attached.
        txt_subtipoDocumento.Attributes.Item("onfocus") = ""
        txt_subtipoDocumento_codigo.Attributes.Item("onclick") = ""
        txt_subtipoDocumento_codigo.Attributes.Item("onfocus") = ""
        bus_tipoDocumento.textoBocadillo = ""
        txt_prefijo.Attributes.Item("onclick") = ""
        txt_prefijo.Attributes.Item("onfocus") = ""
        txt_consecutivo.Attributes.Item("onclick") = ""
        txt_consecutivo.Attributes.Item("onfocus") = ""

        rbl_programar.Attributes.Item("onclick") = ""
        rbl_programar.Attributes.Item("onfocus") = ""
        rbl_cerrarSol.Attributes.Item("onclick") = ""
        rbl_cerrarSol.Attributes.Item("onfocus") = ""
        rbl_carg_urgente.Attributes.Item("onclick") = ""
        rbl_carg_urgente.Attributes.Item("onfocus") = ""
        rbl_carg_solicitante.Attributes.Item("onclick") = ""
        rbl_carg_solicitante.Attributes.Item("onfocus") = ""
        rbl_centroCosto.Attributes.Item("onclick") = ""
        rbl_centroCosto.Attributes.Item("onfocus") = ""
        rbl_incoterm.Attributes.Item("onclick") = ""
        rbl_incoterm.Attributes.Item("onfocus") = ""

    End Sub

    ''' <summary>
    ''' Activa los campos de busqueda
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' The range labels come from res_controles, and txt_consecutivo_bus acts as the upper
        ' bound in f_str_obtenerFiltro.
        lbl_consecutivo_busDesde.Text = Resources.res_controles.desde
        lbl_consecutivo_busA.Text = Resources.res_controles.a

        lbl_consecutivo_busDesde.Visible = True
        lbl_consecutivo_busA.Visible = True
        txt_consecutivo_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Desactiva los campos de busqueda
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        ' Hides the range fields used only in search.
        lbl_consecutivo_busDesde.Visible = False
        lbl_consecutivo_busA.Visible = False
        txt_consecutivo_bus.Visible = False

        'Mostrar carg_solicitante solo en tipos de documentos requerido  
        If bus_tipoDocumento.a_str_filtros = "id=7" Or bus_tipoDocumento.a_str_filtros = "id=3" Or bus_tipoDocumento.a_str_filtros = "id=1" Then
            ' Shows the solicitante choice again for types 7, 3 and 1 but never hides it for other
            ' types.
            lbl_carg_solicitante.Visible = True
            rbl_carg_solicitante.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Activa propiedades de validación para los campos que las requieren
    ''' </summary>
    Private Sub s_controlesEdicion()
        ' Validation group "form" ties the lookup's required check to the save validation.
        bus_tipoDocumento.a_str_grupoValidacion = "form"
        bus_tipoDocumento.a_bln_obligatorio = True
    End Sub

    Private Sub s_quitarPropiedadesEdicion()

        ' Makes the type lookup optional for read-only and search states.
        bus_tipoDocumento.a_bln_obligatorio = False
        bus_tipoDocumento.a_bln_obligatorio = False
    End Sub
#End Region

End Class
End Namespace
