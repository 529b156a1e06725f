' Lets a user view and save their home-page preferences through check lists, radio lists,
' dropdowns, document-subtype selectors and two size text boxes. On the first request Page_Init
' fills the lists and labels from resource files, then Page_Load runs s_cargarDatos, which reads
' each stored preference through web.f_str_leerPreferencia and selects the matching item. The
' lists must be filled before that, because selection is done by looking up item values.
' imbAceptarIniciar_Click writes every control's value back with web.s_guardarPreferencia, clears
' Session("preferencias") and calls s_cargarDatos again. Two ViewState properties carry state
' across postbacks: t_int_limite, the upper bound for the size boxes, and a_bol_homeTecnico, which
' decides whether the technician block is shown and saved. Preferences with several values are
' stored as strings joined with "|", "," or "_", and the read side splits them on the same
' separators.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes

Partial Public Class controles_paginaInicio_apariencia
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Whether the current role has the 'tecnicos' home block; s_validarHome recomputes it on every
    ''' Load, before any click handler reads it. Until then the ViewState entry is missing and the
    ''' implicit conversion of Nothing yields False.
    ''' </summary>
    Public Property a_bol_homeTecnico() As Boolean
        Get
            Return Me.ViewState.Item("a_bol_homeTecnico")
        End Get
        Set(ByVal bol_dato As Boolean)
            Me.ViewState.Item("a_bol_homeTecnico") = bol_dato
        End Set
    End Property

    ''' <summary>
    ''' Upper bound for the horizontal and vertical size boxes, taken from the maxRegistrosGrilla
    ''' app setting on every Load. A missing entry reads back as 0, which validarH and validarV
    ''' treat as an absent setting.
    ''' </summary>
    Public Property t_int_limite() As Integer
        Get
            Return Me.ViewState.Item("t_int_limite")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState.Item("t_int_limite") = value
        End Set
    End Property

    ''' <summary>
    ''' Saves every preference, but only in two cases: both size boxes are blank, or both hold
    ''' numbers greater than 0 and not above t_int_limite. With t_int_limite = 500, "120" and "80"
    ''' pass, while "600", or one blank box beside a number, falls through to the Else branch. That
    ''' branch only registers validation scripts and stores nothing.
    ''' </summary>
    Protected Sub imbAceptarIniciar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptarIniciar.Click

        ' Blank sizes are stored as empty strings, which s_cargarDatos skips through its <> ""
        ' checks, so the size boxes keep whatever they already show when the preferences are
        ' reloaded.
        If (txt_horizontal.Text = "" AndAlso txt_vertical.Text = "") Then
            ' CInt of a Boolean gives -1 for True and 0 for False, so check boxes are stored as
            ' "-1" or "0". s_cargarDatos turns these back into Checked through the implicit
            ' string-to-Boolean conversion.
            web.s_guardarPreferencia(enu_preferencias.airef.ToString, CInt(chbAutoFoco.Checked))
            web.s_guardarPreferencia(enu_preferencias.aialto.ToString, txt_vertical.Text)
            web.s_guardarPreferencia(enu_preferencias.aiancho.ToString, txt_horizontal.Text)

            web.s_guardarPreferencia(enu_preferencias.modoEdicion.ToString, CInt(chbEdicion.Checked))
            web.s_guardarPreferencia(enu_preferencias.redireccionNuevaOrden.ToString, CInt(chbIngresarNuevoReporte.Checked))

            ' Builds the ordenamientoCalendario string: each selected value followed by "|", then
            ' "_" + width + "_" + ordering name + "_" + hours flag. Selecting items 0 and 2, width
            ' 300, ordenamientoVisita and the summary gives "0|2|_300_ordenamientoVisita_1". The
            ' read side relies on no field containing "_".
            Dim l_str_valor As String = ""

            For Each l_lst_listItem As ListItem In chbOpcionescalendario.Items
                If l_lst_listItem.Selected Then
                    l_str_valor &= l_lst_listItem.Value & "|"
                End If
            Next
            ' drp_calendOrg holds enum names as both text and value, so its Text is the name
            ' itself. IIf returns an Object, which the concatenation turns into "1" or "0".
            l_str_valor = l_str_valor & "_" & txt_ancho.Text & "_" & drp_calendOrg.Text & "_" & IIf(chb_mostrarResumenHoras.Checked, "1", "0")
            web.s_guardarPreferencia(enu_preferencias.ordenamientoCalendario.ToString, l_str_valor)
            l_str_valor = ""

            ' The same accumulator is reused for the schedule columns, stored as values each
            ' followed by "|", for example "1|4|".
            For Each l_lst_listItem As ListItem In chb_cronograma.Items
                If l_lst_listItem.Selected Then
                    l_str_valor &= l_lst_listItem.Value & "|"
                End If
            Next

            web.s_guardarPreferencia(enu_preferencias.cronogramaOrd.ToString, l_str_valor)

            ' Each selector's ValorSeleccionado is stored under its own subtype key. s_cargarDatos
            ' restores a value only if the stored text is non-empty and numeric.
            web.s_guardarPreferencia(enu_preferencias.IDsubtipointernoOrd.ToString, bus_ot.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipoOC.ToString, bus_oc.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtiporequisicion.ToString, bus_requisicion.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtiposalidas.ToString, bus_salida.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipoSol.ToString, bus_sol.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipoentrada.ToString, bus_entrada.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipotraslado.ToString, bus_traslado.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipocot.ToString, bus_cotizacion.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubTipoAlquiler.ToString, bus_alquiler.ValorSeleccionado)

            ' The OT document subtype is written only when a positive id is selected, so clearing
            ' the selector leaves the previously stored value in place.
            If bus_documentoOt.ValorSeleccionado > 0 Then
                web.s_guardarPreferencia(enu_preferencias.IDsubTipoDocumentoOt.ToString, bus_documentoOt.ValorSeleccionado)
            End If

            ' The first dropdown item is the localized "seleccione" placeholder, and choosing it
            ' stores an empty tab. Any other item is an enum name whose "_" was shown as a space,
            ' so the spaces go back to "_" here to store the enum name again.
            If drd_Reportetecnico.SelectedValue <> web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione") Then
                web.s_guardarPreferencia(enu_preferencias.tabReporteTecnicoActivo.ToString, Replace(drd_Reportetecnico.SelectedValue, " ", "_"))
            Else
                web.s_guardarPreferencia(enu_preferencias.tabReporteTecnicoActivo.ToString, "")
            End If

            ' An empty SelectedValue means no radio item is chosen, and in that case the stored
            ' code-type preference is left unchanged.
            If rbl_codigoItem.SelectedValue <> "" Then
                web.s_guardarPreferencia(enu_preferencias.homeCodInventario.ToString(), rbl_codigoItem.SelectedValue)
            End If

            If rbl_urlReporte.SelectedValue <> "" Then
                web.s_guardarPreferencia(enu_preferencias.reporteUrlRedireccion.ToString(), rbl_urlReporte.SelectedValue)
            End If

            ' The technician-home count and fields are saved only while the block is visible for
            ' the role. f_str_CBLcampotecnico stores the checked fields as a comma list with no
            ' trailing comma, such as "1,3".
            If Me.a_bol_homeTecnico Then
                web.s_guardarPreferencia(enu_preferencias.Ott_noRegistrosHome.ToString(), txt_canOtHome.Text)
                web.s_guardarPreferencia(enu_preferencias.Ott_campoTecnicoHome.ToString(), f_str_CBLcampotecnico(cbl_campoTecnico))
            End If
            ' These dropdown and radio values are stored as the plain "1"/"0"/"2"-style values
            ' added in s_inicializarControles.
            If drp_estiloGrafico.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.GraficaOrd.ToString(), drp_estiloGrafico.SelectedValue)
            End If
            If dpr_inicio.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.CambiarPresentacion.ToString(), dpr_inicio.SelectedValue)
            End If
            If dpr_inicio.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.CambiarPresentacion.ToString(), dpr_inicio.SelectedValue)
            End If
            If rbl_vercerrados.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.VerCerrados.ToString(), rbl_vercerrados.SelectedValue)
            End If
            If rbl_consultaVisita.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.ConsultaVisita.ToString(), rbl_consultaVisita.SelectedValue)
            End If
            If rbl_descargarpdf.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.descargarpdf.ToString(), rbl_descargarpdf.SelectedValue)
            End If
            If rbl_suguerirHorometro.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.suguerirHorometro.ToString(), rbl_suguerirHorometro.SelectedValue)
            End If

            ' Programming-view values are stored with a trailing comma each, for example "1,3,".
            ' s_enlazarCBL splits on "," and the last empty element matches no item.
            l_str_valor = ""

            For Each rbl_lista As ListItem In chb_programacion.Items
                If rbl_lista.Selected Then
                    l_str_valor = l_str_valor & rbl_lista.Value & ","
                End If
            Next

            web.s_guardarPreferencia(enu_preferencias.CambiarVerProgramaciones.ToString(), l_str_valor)

            ' Drops whatever the session held under "preferencias" before the controls are
            ' reloaded from the freshly written values.
            Page.Session("preferencias") = Nothing
            s_cargarDatos()
        ElseIf IsNumeric(txt_horizontal.Text) AndAlso IsNumeric(txt_vertical.Text) AndAlso CDbl(txt_horizontal.Text) <= Me.t_int_limite AndAlso CDbl(txt_vertical.Text) <= Me.t_int_limite AndAlso CDbl(txt_vertical.Text) > 0 AndAlso CDbl(txt_horizontal.Text) > 0 Then
            If txt_horizontal.Text = "0" Then
                txt_horizontal.Text = "1"
            End If
            If txt_vertical.Text = "0" Then
                txt_vertical.Text = "1"
            End If
            ' From here the writes match the blank-size branch, except that the size keys receive
            ' the numeric text the user entered.
            web.s_guardarPreferencia(enu_preferencias.airef.ToString, CInt(chbAutoFoco.Checked))
            web.s_guardarPreferencia(enu_preferencias.aialto.ToString, txt_vertical.Text)
            web.s_guardarPreferencia(enu_preferencias.aiancho.ToString, txt_horizontal.Text)

            web.s_guardarPreferencia(enu_preferencias.modoEdicion.ToString, CInt(chbEdicion.Checked))
            web.s_guardarPreferencia(enu_preferencias.redireccionNuevaOrden.ToString, CInt(chbIngresarNuevoReporte.Checked))
            Dim l_str_valor As String = ""

            For Each l_lst_listItem As ListItem In chbOpcionescalendario.Items
                If l_lst_listItem.Selected Then
                    l_str_valor &= l_lst_listItem.Value & "|"
                End If
            Next
            ' This branch writes list, width, ordering and the hours-summary flag, like the
            ' blank-size branch.
            l_str_valor = l_str_valor & "_" & txt_ancho.Text & "_" & drp_calendOrg.Text & "_" & IIf(chb_mostrarResumenHoras.Checked, "1", "0")

            web.s_guardarPreferencia(enu_preferencias.ordenamientoCalendario.ToString, l_str_valor)
            l_str_valor = ""

            For Each l_lst_listItem As ListItem In chb_cronograma.Items
                If l_lst_listItem.Selected Then
                    l_str_valor &= l_lst_listItem.Value & "|"
                End If
            Next

            web.s_guardarPreferencia(enu_preferencias.cronogramaOrd.ToString, l_str_valor)

            ' Subtype selectors are written in the same order and under the same keys as in the
            ' first branch, so both paths leave the same set of stored preferences.
            web.s_guardarPreferencia(enu_preferencias.IDsubtipointernoOrd.ToString, bus_ot.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipoOC.ToString, bus_oc.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtiporequisicion.ToString, bus_requisicion.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtiposalidas.ToString, bus_salida.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipoSol.ToString, bus_sol.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipoentrada.ToString, bus_entrada.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipotraslado.ToString, bus_traslado.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubtipocot.ToString, bus_cotizacion.ValorSeleccionado)
            web.s_guardarPreferencia(enu_preferencias.IDsubTipoAlquiler.ToString, bus_alquiler.ValorSeleccionado)

            If bus_documentoOt.ValorSeleccionado > 0 Then
                web.s_guardarPreferencia(enu_preferencias.IDsubTipoDocumentoOt.ToString, bus_documentoOt.ValorSeleccionado)
            End If

            If drd_Reportetecnico.SelectedValue <> web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione") Then
                web.s_guardarPreferencia(enu_preferencias.tabReporteTecnicoActivo.ToString, Replace(drd_Reportetecnico.SelectedValue, " ", "_"))
            Else
                web.s_guardarPreferencia(enu_preferencias.tabReporteTecnicoActivo.ToString, "")
            End If

            If rbl_codigoItem.SelectedValue <> "" Then
                web.s_guardarPreferencia(enu_preferencias.homeCodInventario.ToString(), rbl_codigoItem.SelectedValue)
            End If

            If rbl_urlReporte.SelectedValue <> "" Then
                web.s_guardarPreferencia(enu_preferencias.reporteUrlRedireccion.ToString(), rbl_urlReporte.SelectedValue)
            End If

            ' As in the first branch, the technician preferences depend on a_bol_homeTecnico,
            ' which was already set during this request's Load.
            If Me.a_bol_homeTecnico Then
                web.s_guardarPreferencia(enu_preferencias.Ott_noRegistrosHome.ToString(), txt_canOtHome.Text)
                web.s_guardarPreferencia(enu_preferencias.Ott_campoTecnicoHome.ToString(), f_str_CBLcampotecnico(cbl_campoTecnico))
            End If
            If drp_estiloGrafico.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.GraficaOrd.ToString(), drp_estiloGrafico.SelectedValue)
            End If
            If dpr_inicio.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.CambiarPresentacion.ToString(), dpr_inicio.SelectedValue)
            End If
            If rbl_vercerrados.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.VerCerrados.ToString(), rbl_vercerrados.SelectedValue)
            End If
            If rbl_descargarpdf.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.descargarpdf.ToString(), rbl_descargarpdf.SelectedValue)
            End If
            If rbl_suguerirHorometro.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.suguerirHorometro.ToString(), rbl_suguerirHorometro.SelectedValue)
            End If
            If rbl_consultaVisita.SelectedValue IsNot Nothing Then
                web.s_guardarPreferencia(enu_preferencias.ConsultaVisita.ToString(), rbl_consultaVisita.SelectedValue)
            End If

            ' Resets the accumulator for the comma-joined programming-view list that s_enlazarCBL
            ' later reads.
            l_str_valor = ""

            For Each rbl_lista As ListItem In chb_programacion.Items
                If rbl_lista.Selected Then
                    l_str_valor = l_str_valor & rbl_lista.Value & ","
                End If
            Next

            web.s_guardarPreferencia(enu_preferencias.CambiarVerProgramaciones.ToString(), l_str_valor)

            ' Same ending as the blank branch: drop the session entry, then push the stored values
            ' back into the controls.
            Page.Session("preferencias") = Nothing
            s_cargarDatos()
        Else
            ' Nothing is saved here. Each validator injects a client script that shows the
            ' digits-only value and the limit, or reports a missing limit setting.
            Me.validarH()
            Me.validarV()
        End If

    End Sub

    ''' <summary>
    ''' The one-time setup runs only on the first request. Init comes before Load, so the lists
    ''' already hold their items when Page_Load's s_cargarDatos looks items up by value.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Sets labels from resource files, fills the lists with items whose values are enum numbers or
    ''' names, and gives each subtype selector a filter. A selector is narrowed to the role's
    ''' subtypes when the role has any subtype of that document type. Several lists (chb_cronograma,
    ''' drp_calendOrg, rbl_codigoItem, rbl_urlReporte and the yes/no radios) are appended without an
    ''' Items.Count check, so a second call adds their items again.
    ''' </summary>
    Public Sub s_inicializarControles()
        Dim l_bol_solicitud As Boolean = False
        Dim l_bol_entrada As Boolean = False
        Dim l_bol_oc As Boolean = False
        Dim l_bol_ot As Boolean = False
        Dim l_bol_requisicion As Boolean = False
        Dim l_bol_salida As Boolean = False
        Dim l_bol_traslado As Boolean = False
        Dim l_bol_alquiler As Boolean = False
        Dim l_bol_cotiz As Boolean = False

        ' Capitalizes only the first character of the resource text and lowers the rest, so "ABC"
        ' becomes "Abc".
        Me.lbl_tituloReporte.Text = UCase(Left(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "reportes"), 1)) & LCase(Mid(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "reportes"), 2))

        Me.lbl_cronograma.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "homeCronograma")
        Me.lbl_calendario3.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "homeOrdenCalendario")
        Me.lbl_reporteTecnico.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "despuesReporteTecnico")
        Me.lbl_programacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "vistaPrograma")
        Me.chb_mostrarResumenHoras.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "mostrarResumenHoras")
        Me.lbl_documento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento")
        ' Schedule column values are CInt of enu_homeCronograma members. These numbers are what
        ' cronogramaOrd stores and what s_cargarDatos looks up.
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_contrato"), CInt(enu_homeCronograma.contrato)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo"), CInt(enu_homeCronograma.equipo)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "tempario"), CInt(enu_homeCronograma.tempario)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_horometroactual"), CInt(enu_homeCronograma.cntHorometro)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero"), CInt(enu_homeCronograma.cliente)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal"), CInt(enu_homeCronograma.sucursal)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona"), CInt(enu_homeCronograma.zona)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ubicacion"), CInt(enu_homeCronograma.ubicacion)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_telefonocontacto"), CInt(enu_homeCronograma.telefono)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "horometroEsperado"), CInt(enu_homeCronograma.horometroEsperado)))
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_catalogo_equipo"), CInt(enu_homeCronograma.codigoCatalogoEquipo)))
        ' Ordering items are enum names used as both text and value. This is why the third field
        ' of ordenamientoCalendario can be assigned back to SelectedValue.
        Me.drp_calendOrg.Items.Add(enu_ordenamiento.ordenamientoCicloSemanal.ToString)
        Me.drp_calendOrg.Items.Add(enu_ordenamiento.ordenamientoTempario.ToString)
        Me.drp_calendOrg.Items.Add(enu_ordenamiento.ordenamientoVisita.ToString)
        Me.drp_calendOrg.Attributes.Add("style", "text-align:left")

        ' The serial column is appended after the ordering dropdown is filled, so it is the last
        ' item in chb_cronograma.
        Me.chb_cronograma.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial"), CInt(enu_homeCronograma.serie)))

        Me.chbEdicion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "edicionDesdePestana")

        Me.rbl_codigoItem.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_codigoinventario"), CInt(enu_homeCodInventario.cat_catalogo_codigoinventario)))
        Me.rbl_codigoItem.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo_codigo"), CInt(enu_homeCodInventario.cat_catalogo_catalogo_codigo)))

        Me.rbl_urlReporte.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "redireccion_clasica"), CInt(enu_reporteUrlRedireccion.clasica)))
        Me.rbl_urlReporte.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "redireccion_nueva"), CInt(enu_reporteUrlRedireccion.nueva)))

        Me.lbl_entrada.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_entrada")
        Me.lbl_cambiarUrlReporte.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "url_redireccion")

        Me.lbl_cotizacion.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_cotizacion")
        Me.lbl_oc.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_ordenCompra")
        Me.lbl_ot.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_ot")
        Me.lbl_alquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_alquiler")
        Me.lbl_traslado.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_traslado")
        Me.lbl_requisicion.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_requisicion")
        Me.lbl_sol.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_solicitud")
        Me.lbl_salida.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_salida")
        Me.lbl_subtiposDEfecto.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "subtipoDefecto")
        Me.lbl_tituloItemdocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_itemDocumento")
        Me.lbl_consultaVisita.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_cnt_visitConsulta")

        Me.lbl_codigoItem.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_itemdocumento_codigo")
        ' dt_filtro holds every active profile-to-subtype row of the company. dt_subTipos holds
        ' the active subtypes assigned to the current role, selected through a subquery on that
        ' role id.
        Dim dt_filtro As DataTable = seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1", "", "id_subtipoDocumento, id_perfil", web.f_str_empresaActual)
        Dim dt_subTipos As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("active = 1 and id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 and id_perfil = " & CInt(web.f_str_rolActual) & ")", "", "", web.f_str_empresaActual)
        Dim t_int_idPerfil As Integer = web.f_str_rolActual
        ' Every filter row is paired with every subtype row. A flag becomes True when the
        ' subtype's document type matches and the filter row belongs to the current role. For
        ' example, if role 7 has an OT subtype and at least one filter row for role 7, l_bol_ot
        ' ends True.
        If dt_filtro.Rows.Count > 0 Then
            For Each dr_filtro As DataRow In dt_filtro.Rows
                For Each dr_subtipos As DataRow In dt_subTipos.Rows
                    If (dr_subtipos("id_tipoDocumento") = enu_tipoDocumento.ot And dr_filtro("id_perfil") = web.f_str_rolActual) Then
                        l_bol_ot = True
                    End If
                    If (dr_subtipos("id_tipoDocumento") = enu_tipoDocumento.entradas And dr_filtro("id_perfil") = web.f_str_rolActual) Then
                        l_bol_entrada = True
                    End If
                    If (dr_subtipos("id_tipoDocumento") = enu_tipoDocumento.ordenCompra And dr_filtro("id_perfil") = web.f_str_rolActual) Then
                        l_bol_oc = True
                    End If
                    If (dr_subtipos("id_tipoDocumento") = enu_tipoDocumento.requisicion And dr_filtro("id_perfil") = web.f_str_rolActual) Then
                        l_bol_requisicion = True
                    End If
                    If (dr_subtipos("id_tipoDocumento") = enu_tipoDocumento.salidas And dr_filtro("id_perfil") = web.f_str_rolActual) Then
                        l_bol_salida = True
                    End If
                    If (dr_subtipos("id_tipoDocumento") = enu_tipoDocumento.solicitud And dr_filtro("id_perfil") = web.f_str_rolActual) Then
                        l_bol_solicitud = True
                    End If
                    If (dr_subtipos("id_tipoDocumento") = enu_tipoDocumento.traslado And dr_filtro("id_perfil") = web.f_str_rolActual) Then
                        l_bol_traslado = True
                    End If
                    If (dr_subtipos("id_tipoDocumento") = enu_tipoDocumento.cotizacion And dr_filtro("id_perfil") = web.f_str_rolActual) Then
                        l_bol_cotiz = True
                    End If
                    If (dr_subtipos("id_tipoDocumento") = enu_tipoDocumento.alquiler And dr_filtro("id_perfil") = web.f_str_rolActual) Then
                        l_bol_alquiler = True
                    End If
                Next
            Next
        Else
            Me.bus_cotizacion.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.cotizacion)
            Me.bus_entrada.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.entradas)
            Me.bus_oc.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.ordenCompra)
            Me.bus_ot.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.ot)
            Me.bus_requisicion.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.requisicion)
            Me.bus_salida.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.salidas)
            Me.bus_sol.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.solicitud)
            Me.bus_traslado.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.traslado)
            Me.bus_alquiler.a_str_filtroTemporal = "id_tipodocumento=" & CInt(enu_tipoDocumento.alquiler)
        End If
        ' A set flag narrows the selector to the subtypes linked to the role, for example
        ' "id_tipodocumento=N AND id in (SELECT ... id_perfil=7)". Otherwise the selector offers
        ' every subtype of that type.
        If l_bol_cotiz Then
            Me.bus_cotizacion.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.cotizacion) & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & CInt(web.f_str_rolActual) & ")"
        Else
            Me.bus_cotizacion.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.cotizacion)
        End If

        If l_bol_entrada Then
            Me.bus_entrada.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.entradas) & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & CInt(web.f_str_rolActual) & ")"
        Else
            Me.bus_entrada.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.entradas)
        End If

        If l_bol_oc Then
            Me.bus_oc.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.ordenCompra) & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & CInt(web.f_str_rolActual) & ")"
        Else
            Me.bus_oc.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.ordenCompra)
        End If

        ' Only the OT filter adds "active =1" on top of the type and role conditions.
        If l_bol_ot Then
            Me.bus_ot.a_str_filtros = "active =1 and id_tipodocumento=" & CInt(enu_tipoDocumento.ot) & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & CInt(web.f_str_rolActual) & ")"
        Else
            Me.bus_ot.a_str_filtros = "active =1 and id_tipodocumento=" & CInt(enu_tipoDocumento.ot)
        End If

        If l_bol_requisicion Then
            Me.bus_requisicion.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.requisicion) & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & CInt(web.f_str_rolActual) & ")"
        Else
            Me.bus_requisicion.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.requisicion)
        End If

        If l_bol_salida Then
            Me.bus_salida.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.salidas) & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & CInt(web.f_str_rolActual) & ")"
        Else
            Me.bus_salida.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.salidas)
        End If

        If l_bol_solicitud Then
            Me.bus_sol.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.solicitud) & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & CInt(web.f_str_rolActual) & ")"
        Else
            Me.bus_sol.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.solicitud)
        End If

        If l_bol_traslado Then
            Me.bus_traslado.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.traslado) & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & CInt(web.f_str_rolActual) & ")"
        Else
            Me.bus_traslado.a_str_filtros = "id_tipodocumento=" & CInt(enu_tipoDocumento.traslado)
        End If

        ' The rental selector gets its filter through a_str_filtroTemporal rather than
        ' a_str_filtros.
        If l_bol_alquiler Then
            Me.bus_alquiler.a_str_filtroTemporal = "id_tipodocumento=" & CInt(enu_tipoDocumento.alquiler) & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & CInt(web.f_str_rolActual) & ")"
        Else
            Me.bus_alquiler.a_str_filtroTemporal = "id_tipodocumento=" & CInt(enu_tipoDocumento.alquiler)
        End If

        ' Each selector is bound only after its filter string has been assigned above.
        Me.bus_cotizacion.s_enlazar()
        Me.bus_entrada.s_enlazar()
        Me.bus_oc.s_enlazar()
        Me.bus_ot.s_enlazar()
        Me.bus_requisicion.s_enlazar()
        Me.bus_salida.s_enlazar()
        Me.bus_sol.s_enlazar()
        Me.bus_traslado.s_enlazar()
        Me.bus_alquiler.s_enlazar()

        ' The placeholder goes first. The click handler compares the selection against this same
        ' resource text to decide whether to clear the stored tab.
        Me.drd_Reportetecnico.Items.Add(web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"))
        ' Enum names are shown with "_" turned into spaces and serve as both text and value. The
        ' save and load code convert between the two forms.
        Me.drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.instalacion.ToString, "_", " "))
        Me.drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.retiro.ToString, "_", " "))
        Me.drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.suspension.ToString, "_", " "))
        Me.drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.regular.ToString, "_", " "))
        Me.drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.torre.ToString, "_", " "))

        Me.chbIngresarNuevoReporte.Text = Replace(enu_tabsReporte.nuevoreporte.ToString, "_", " ") & "(" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "noReportadoTodas") & ")"
        Me.lbl_homeTecnico.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
        Me.lbl_exportarpdf.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "descargarpdf")
        Me.lbl_suguerirHorometro.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "suguerirHorometro")

        Me.lbl_canOtHome.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "numRegistroTecnico")
        Me.lbl_campoTecnico.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "campoTecnico")

        Me.lbl_tituloContrato.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_contrato")
        Me.lbl_documentoOt.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_ot")
        ' These fill helpers add items only when the list is empty, so they do not duplicate items
        ' if called again.
        Me.s_llenarCBLCamposTenico(cbl_campoTecnico)
        Me.s_llenarCBLCampoProgramacion() 'ACTUALIZACION 1.4
        Me.s_llenarCBLtipoprogramacion()

        Me.lbl_grafica.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "grafica")
        Me.lbl_grafica2.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "pantallainicio")
        ' The start-page and chart-style lists are filled only when empty. Their values "1", "2"
        ' and "3" match the numbers stored under CambiarPresentacion and GraficaOrd.
        If dpr_inicio.Items.Count = 0 Then
            Me.dpr_inicio.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "bhome"), "1")) 'ACTUALIZACION 1.7
            Me.dpr_inicio.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seg_mientos"), "2"))
        End If

        If drp_estiloGrafico.Items.Count = 0 Then
            Me.drp_estiloGrafico.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "textos"), "1"))
            Me.drp_estiloGrafico.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "graficosconpie"), "2"))
            Me.drp_estiloGrafico.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "graficossinpie"), "3"))
        End If

        If rbl_vercerrados.Items.Count = 0 Then
            Me.rbl_vercerrados.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), "1"))
            Me.rbl_vercerrados.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"), "0"))
        End If
        Me.lbl_vercerrados.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "vercerrados")

        Me.lbl_graficar.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_bloquehome_bloquehome")
        Me.lbl_inicio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "pinicio")

        ' The yes/no radios use "1" and "0" as values. s_cargarDatos selects them from the stored
        ' number after a CInt round trip.
        Me.rbl_descargarpdf.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), "1"))
        Me.rbl_descargarpdf.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"), "0"))

        Me.rbl_consultaVisita.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), "1"))
        Me.rbl_consultaVisita.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"), "0"))

        Me.rbl_suguerirHorometro.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), "1"))
        Me.rbl_suguerirHorometro.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"), "0"))


        ' The OT document selector is bound without a filter being set here, unlike the nine
        ' subtype selectors above.
        Me.bus_documentoOt.s_enlazar()

    End Sub

    ''' <summary>
    ''' Fills the calendar-options check list with values that are CInt of enu_programacionHome
    ''' members. These are the "|"-separated values in the first part of ordenamientoCalendario.
    ''' </summary>
    Private Sub s_llenarCBLCampoProgramacion()
        With Me.chbOpcionescalendario
            If .Items.Count = 0 Then
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_estadotipodocumento"), CInt(enu_programacionHome.estado)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_tiposervicio_tiposervicio"), CInt(enu_programacionHome.servicio)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_cliente"), CInt(enu_programacionHome.cliente)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal"), CInt(enu_programacionHome.sucursal)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial"), CInt(enu_programacionHome.serie)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo"), CInt(enu_programacionHome.equipo)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona"), CInt(enu_programacionHome.zona)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_contacto"), CInt(enu_programacionHome.contacto)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_direccion"), CInt(enu_programacionHome.direccion)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_codigo"), CInt(enu_programacionHome.ot)))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills the programming-view check list, whose values come from enu_programacionCalendario
    ''' members converted to their numbers. The list is made visible only when items are added.
    ''' </summary>
    Private Sub s_llenarCBLtipoprogramacion()
        With Me.chb_programacion
            If .Items.Count = 0 Then
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "progDisponibles"), enu_programacionCalendario.disponibles))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "progNoDisponibles"), enu_programacionCalendario.noDisponibles))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "progProgramadas"), enu_programacionCalendario.programadas))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "progReportadas"), enu_programacionCalendario.reportadas))
                .Visible = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' The limit is reloaded on every request, and a missing app setting becomes 0 through
    ''' CInt(Nothing). Stored values are loaded only on the first request. On postbacks the user's
    ''' edits stay in place until a save reloads them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.t_int_limite = CInt(System.Configuration.ConfigurationManager.AppSettings.Item("maxRegistrosGrilla"))
        If Not IsPostBack Then
            s_cargarDatos()
        End If
        ' Runs on every Load, so a_bol_homeTecnico and the technician table's visibility always
        ' follow the current role before click handlers run.
        Me.s_validarHome()

    End Sub

    ''' <summary>
    ''' Counts the active 'tecnicos' home-block rows for the current role. Any row makes the
    ''' technician block visible and lets its preferences be saved.
    ''' </summary>
    Private Sub s_validarHome()
        Dim dt_bloques As DataTable = seg_perfil_bloqueHome.f_dttseg_perfil_bloqueHomes("gui_bloquehome_nombrecontrol='tecnicos'and active=1 and id_perfil=" & CInt(web.f_str_rolActual), "", "gui_bloquehome_nombrecontrol as nombrecontrol", web.f_str_empresaActual)
        Me.a_bol_homeTecnico = dt_bloques.Rows.Count > 0
        dt_bloques = Nothing
        Me.tbl_tecnico.Visible = Me.a_bol_homeTecnico
    End Sub

    ''' <summary>
    ''' Applies each stored preference to its control. An empty stored value means the control is
    ''' left as it is, except for the two check lists, which are cleared before their stored
    ''' selection is applied.
    ''' </summary>
    Public Sub s_cargarDatos()
        Dim l_int_cantidad As Integer

        If web.f_str_leerPreferencia(enu_preferencias.airef.ToString) <> "" Then
            ' The stored "-1" or "0" converts implicitly to Boolean, so "-1" checks the box and
            ' "0" unchecks it.
            Me.chbAutoFoco.Checked = web.f_str_leerPreferencia(enu_preferencias.airef.ToString)
        End If

        If web.f_str_leerPreferencia(enu_preferencias.aialto.ToString) <> "" Then
            Me.txt_vertical.Text = web.f_str_leerPreferencia(enu_preferencias.aialto.ToString)
        End If

        If web.f_str_leerPreferencia(enu_preferencias.aiancho.ToString) <> "" Then
            Me.txt_horizontal.Text = web.f_str_leerPreferencia(enu_preferencias.aiancho.ToString)
        End If

        ' Selection is cleared first, so only values present in the stored string end up checked.
        Me.chbOpcionescalendario.ClearSelection()
        If web.f_str_leerPreferencia(enu_preferencias.ordenamientoCalendario.ToString) <> "" Then
            Dim l_str_valor As String = web.f_str_leerPreferencia(enu_preferencias.ordenamientoCalendario.ToString)
            ' Needs at least the list and width parts. "0|2|_300_ordenamientoVisita_1" splits into
            ' four parts: list, width, ordering and hours flag.
            If l_str_valor.Split("_").Length > 1 Then
                Me.txt_ancho.Text = l_str_valor.Split("_")(1)
                ' The Try covers a string with only two parts, where index 2 does not exist, and
                ' an ordering name that matches no dropdown item. In both cases the dropdown is
                ' simply left with no selection.
                Try
                    If l_str_valor.Split("_")(2) <> "" Then
                        Me.drp_calendOrg.SelectedValue = l_str_valor.Split("_")(2)
                    End If
                Catch ex As Exception
                    Me.drp_calendOrg.ClearSelection()
                End Try

                ' Strings stored with three fields only leave chb_mostrarResumenHoras in whatever
                ' state it already had.
                If l_str_valor.Split("_").Length > 3 Then
                    ' The fourth part "1" or "0" converts implicitly to Boolean for the
                    ' hours-summary check box.
                    Me.chb_mostrarResumenHoras.Checked = l_str_valor.Split("_")(3)
                End If
            End If
            l_int_cantidad = 0
            ' Splits the list part on "|". The empty element left by the trailing separator, and
            ' any value with no matching item, are skipped by the FindByValue check.
            For Each t_str_elemento As String In web.f_str_leerPreferencia(enu_preferencias.ordenamientoCalendario.ToString).Split("_")(0).Split("|")
                If Not Me.chbOpcionescalendario.Items.FindByValue(t_str_elemento) Is Nothing Then
                    Me.chbOpcionescalendario.Items.FindByValue(t_str_elemento).Selected = True
                End If
                l_int_cantidad = CInt(l_int_cantidad) + 1
            Next
        Else
            ' With no stored calendar ordering, the calendar check list is enabled only if the
            ' role has the "buscar" permission on "ort_programacion". The loop walks item values
            ' "0", "1", ... and stops at the first missing value. If no item has value "0",
            ' Enabled is left unchanged.
            Dim l_obj_seguridad As New samm_logica.Seguridad
            l_obj_seguridad.s_setPermisos(web.f_str_rolActual)
            Dim t As Integer = 0
            Do While Not Me.chbOpcionescalendario.Items.FindByValue(t.ToString) Is Nothing
                Me.chbOpcionescalendario.Enabled = l_obj_seguridad.f_bln_tienePermiso("ort_programacion", "buscar")
                t += 1
            Loop
        End If
        l_int_cantidad = 0
        ' Cleared first so that only the schedule columns listed in cronogramaOrd are checked. An
        ' empty stored string splits into one empty element, which matches no item.
        Me.chb_cronograma.ClearSelection()
        For Each l_str_elemento As String In web.f_str_leerPreferencia(enu_preferencias.cronogramaOrd.ToString).Split("|")
            If Not Me.chb_cronograma.Items.FindByValue(l_str_elemento) Is Nothing Then
                Me.chb_cronograma.Items.FindByValue(l_str_elemento).Selected = True
            End If
            l_int_cantidad = CInt(l_int_cantidad) + 1
        Next

        ' Each selector is restored only from a non-empty value that Miscelanea.EsNumero accepts,
        ' so Integer.Parse receives numeric text.
        If web.f_str_leerPreferencia(enu_preferencias.IDsubTipoAlquiler.ToString) <> "" AndAlso Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubTipoAlquiler.ToString)) Then
            Me.bus_alquiler.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubTipoAlquiler.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.IDsubtipocot.ToString) <> "" AndAlso Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubtipocot.ToString)) Then
            Me.bus_cotizacion.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubtipocot.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.IDsubtipointernoOrd.ToString) <> "" AndAlso Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubtipointernoOrd.ToString)) Then
            Me.bus_ot.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubtipointernoOrd.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.IDsubtipoOC.ToString) <> "" AndAlso Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubtipoOC.ToString)) Then
            Me.bus_oc.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubtipoOC.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.IDsubtiporequisicion.ToString) <> "" AndAlso Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubtiporequisicion.ToString)) Then
            Me.bus_requisicion.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubtiporequisicion.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.IDsubtiposalidas.ToString) <> "" AndAlso Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubtiposalidas.ToString)) Then
            Me.bus_salida.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubtiposalidas.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.IDsubtipoSol.ToString) <> "" AndAlso Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubtipoSol.ToString)) Then
            Me.bus_sol.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubtipoSol.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.IDsubtipoentrada.ToString) <> "" AndAlso Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubtipoentrada.ToString)) Then
            Me.bus_entrada.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubtipoentrada.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.IDsubtipotraslado.ToString) <> "" AndAlso Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubtipotraslado.ToString)) Then
            Me.bus_traslado.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubtipotraslado.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.modoEdicion.ToString) <> "" Then
            ' Like the auto-focus box, "-1" or "0" converts implicitly to the Checked state.
            Me.chbEdicion.Checked = web.f_str_leerPreferencia(enu_preferencias.modoEdicion.ToString)
        End If
        If web.f_str_leerPreferencia(enu_preferencias.tabReporteTecnicoActivo.ToString) <> "" Then
            ' The stored enum name has its "_" turned back into spaces so it equals the dropdown
            ' item's value. Assigning Text to a list control selects the item with that value.
            Me.drd_Reportetecnico.Text = Replace(web.f_str_leerPreferencia(enu_preferencias.tabReporteTecnicoActivo.ToString), "_", " ")
        End If

        If web.f_str_leerPreferencia(enu_preferencias.redireccionNuevaOrden.ToString) <> "" Then
            Me.chbIngresarNuevoReporte.Checked = web.f_str_leerPreferencia(enu_preferencias.redireccionNuevaOrden.ToString)
        End If

        If web.f_str_leerPreferencia(enu_preferencias.homeCodInventario.ToString) <> "" Then
            ' The stored code type must be one of the radio list's values,
            ' "cat_catalogo_codigoinventario" or "cat_catalogo_catalogo_codigo" as numbers, to be
            ' selected.
            Me.rbl_codigoItem.SelectedValue = web.f_str_leerPreferencia(enu_preferencias.homeCodInventario.ToString)
        End If

        If web.f_str_leerPreferencia(enu_preferencias.Ott_campoTecnicoHome.ToString) <> "" Then
            ' Restores the comma-separated technician fields, such as "1,3", through s_enlazarCBL.
            Me.s_enlazarCBL(cbl:=cbl_campoTecnico, t_str_valor:=web.f_str_leerPreferencia(enu_preferencias.Ott_campoTecnicoHome.ToString))
        End If

        If web.f_str_leerPreferencia(enu_preferencias.GraficaOrd.ToString) <> "" Then
            If Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.GraficaOrd.ToString)) Then
                ' CInt followed by the implicit conversion back to text normalizes the stored
                ' number, so "02" selects the item whose value is "2".
                Me.drp_estiloGrafico.SelectedValue = CInt(web.f_str_leerPreferencia(enu_preferencias.GraficaOrd.ToString))
            End If
        End If

        If web.f_str_leerPreferencia(enu_preferencias.GraficaOrd.ToString) <> "" Then
            If Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.GraficaOrd.ToString)) Then
                Me.drp_estiloGrafico.SelectedValue = CInt(web.f_str_leerPreferencia(enu_preferencias.GraficaOrd.ToString))
            End If
        End If

        If web.f_str_leerPreferencia(enu_preferencias.CambiarPresentacion.ToString) <> "" Then
            If Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.CambiarPresentacion.ToString)) Then
                Me.dpr_inicio.SelectedValue = CInt(web.f_str_leerPreferencia(enu_preferencias.CambiarPresentacion.ToString))
            End If
        End If

        If web.f_str_leerPreferencia(enu_preferencias.VerCerrados.ToString) <> "" Then
            If Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.VerCerrados.ToString)) Then
                Me.rbl_vercerrados.SelectedValue = CInt(web.f_str_leerPreferencia(enu_preferencias.VerCerrados.ToString))
            End If
        End If
        If web.f_str_leerPreferencia(enu_preferencias.descargarpdf.ToString) <> "" Then
            If Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.descargarpdf.ToString)) Then
                Me.rbl_descargarpdf.SelectedValue = CInt(web.f_str_leerPreferencia(enu_preferencias.descargarpdf.ToString))
            End If
        End If
        If web.f_str_leerPreferencia(enu_preferencias.suguerirHorometro.ToString) <> "" Then
            If Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.suguerirHorometro.ToString)) Then
                Me.rbl_suguerirHorometro.SelectedValue = CInt(web.f_str_leerPreferencia(enu_preferencias.suguerirHorometro.ToString))
            End If
        End If

        ' Restores the OT document subtype only from a numeric stored value, which the click
        ' handler writes only when it is positive.
        If web.f_str_leerPreferencia(enu_preferencias.IDsubTipoDocumentoOt.ToString) <> "" Then
            If Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.IDsubTipoDocumentoOt.ToString)) Then
                Me.bus_documentoOt.ValorSeleccionado = Integer.Parse(web.f_str_leerPreferencia(enu_preferencias.IDsubTipoDocumentoOt.ToString))
            End If
        End If

        ' Programming views are stored as "1,3,", and s_enlazarCBL ignores the empty trailing
        ' element.
        If web.f_str_leerPreferencia(enu_preferencias.CambiarVerProgramaciones.ToString) <> "" Then
            Me.s_enlazarCBL(cbl:=chb_programacion, t_str_valor:=web.f_str_leerPreferencia(enu_preferencias.CambiarVerProgramaciones.ToString))
        End If

        ' The stored redirect value is one of the CInt(enu_reporteUrlRedireccion) values added to
        ' rbl_urlReporte in s_inicializarControles.
        If web.f_str_leerPreferencia(enu_preferencias.reporteUrlRedireccion.ToString) <> "" Then
            Me.rbl_urlReporte.SelectedValue = web.f_str_leerPreferencia(enu_preferencias.reporteUrlRedireccion.ToString)
        End If

        If web.f_str_leerPreferencia(enu_preferencias.ConsultaVisita.ToString) <> "" Then
            If Miscelanea.EsNumero(web.f_str_leerPreferencia(enu_preferencias.ConsultaVisita.ToString)) Then
                Me.rbl_consultaVisita.SelectedValue = CInt(web.f_str_leerPreferencia(enu_preferencias.ConsultaVisita.ToString))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the technician-field list when it is empty. Labels come from resource keys built from
    ''' enum names, and values are CInt of enu_campoTecnico members.
    ''' </summary>
    Private Sub s_llenarCBLCamposTenico(ByVal cbl As CheckBoxList)
        With cbl
            If .Items.Count = 0 Then
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_" & enu_campoTecnico.ci.ToString), CInt(enu_campoTecnico.ci)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_" & enu_campoTecnico.tecnico.ToString), CInt(enu_campoTecnico.tecnico)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_" & enu_campoTecnico.solicita.ToString), CInt(enu_campoTecnico.solicita)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh"), CInt(enu_campoTecnico.fecha)))
                .Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_centrocosto_id_documento_ot"), CInt(enu_campoTecnico.ccosto)))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Joins the checked values with "," and removes only the last comma, so checking 1 and 3 gives
    ''' "1,3" and checking nothing gives "".
    ''' </summary>
    Private Function f_str_CBLcampotecnico(ByRef cbl As CheckBoxList) As String
        Dim l_str_valor As String = ""
        For Each opcion As ListItem In cbl.Items
            If opcion.Selected Then
                l_str_valor &= opcion.Value & ","
            End If
        Next
        If l_str_valor <> "" Then
            l_str_valor = l_str_valor.Remove(l_str_valor.LastIndexOf(","), 1)
        End If

        Return l_str_valor
    End Function

    ''' <summary>
    ''' Unchecks every item, then checks each item whose value appears in the comma list. It accepts
    ''' both "1,3" and "1,3,", ignores unknown values, and lets a repeated value check the same item
    ''' twice with no other effect.
    ''' </summary>
    Private Sub s_enlazarCBL(ByRef cbl As CheckBoxList, ByVal t_str_valor As String)
        Dim l_arg_valores As String()

        For Each opcion As ListItem In cbl.Items
            opcion.Selected = False
        Next
        l_arg_valores = t_str_valor.Split(",")

        For Each valor As String In l_arg_valores
            For Each opcion As ListItem In cbl.Items
                If valor = opcion.Value Then
                    opcion.Selected = True
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Deletes nothing itself. It casts the host page to FormularioASPX and opens its popup with
    ''' the parameter "eliminarPreferencias|" plus the confirmation message. The cast fails at
    ''' runtime if the control is placed on a page of another type.
    ''' </summary>
    Protected Sub btn_eliminar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_eliminar.Click
        Dim l_pag_form As FormularioASPX

        l_pag_form = Page
        l_pag_form.popup.a_str_titulo = Resources.res_controles.eliminar
        l_pag_form.popup.a_str_control = ""
        l_pag_form.popup.a_bol_mostrarSAMM = True
        l_pag_form.popup.a_str_parametro = "eliminarPreferencias|" + Resources.res_mensajes.confirmarCambio
        l_pag_form.popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Each size box validates itself as soon as its text changes, using the same routine the Save
    ''' button's failure branch calls.
    ''' </summary>
    Protected Sub txt_horizontal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_horizontal.TextChanged
        Me.validarH()
    End Sub

    Protected Sub txt_vertical_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_vertical.TextChanged
        Me.validarV()
    End Sub

    ''' <summary>
    ''' With a positive limit, "0" is replaced by 1 (stored as "1"). Any other text is reduced to
    ''' its digits, so "1a2" becomes "12", and passed with the limit to the client function
    ''' valueH_changed. With no limit, variableNoExiste is called instead.
    ''' </summary>
    Private Sub validarH()
        If Me.t_int_limite > 0 Then
            If txt_horizontal.Text = "0" Then
                txt_horizontal.Text = 1
            Else
                Dim t_str_valor As String = System.Text.RegularExpressions.Regex.Replace(txt_horizontal.Text, "[^\d]", "")
                ' The script key "txtHorizontal" differs from validarV's key, so both scripts can
                ' be registered in one request. The shared "SinVariable" key registers that script
                ' only once.
                ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "txtHorizontal", "valueH_changed('" & t_str_valor & "','" & Me.t_int_limite & "'); ", True)
            End If
        Else
            ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "SinVariable", "variableNoExiste(); ", True)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of validarH for the vertical box. It calls valueV_changed under its own script key,
    ''' so both checks can run in the same postback.
    ''' </summary>
    Private Sub validarV()
        If Me.t_int_limite > 0 Then
            If txt_vertical.Text = "0" Then
                txt_vertical.Text = 1
            Else
                Dim t_str_valor As String = System.Text.RegularExpressions.Regex.Replace(txt_vertical.Text, "[^\d]", "")
                ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "txtVertical", "valueV_changed('" & t_str_valor & "','" & Me.t_int_limite & "'); ", True)
            End If
        Else
            ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "SinVariable", "variableNoExiste(); ", True)
        End If
    End Sub

End Class
End Namespace
