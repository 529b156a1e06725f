' A user control that builds the parameter filter form for the report whose id arrives as query
' key "r", then turns the user's entries back into a query string for the report page. On the
' first request page_load loads the report's parameter rows into grd_filtro and works out each
' row's label, type tag and default values. It then binds the report options and the chart-type
' list, and finally copies values already in the query string back into the row controls. The
' accept button writes the chosen options, sort and grouping to session and redirects with the
' filter plus acep=1. Selection changes in search controls run s_ejecutarFiltro, which narrows
' dependent search controls in other rows. The report id lives in ViewState, and the options, sort
' and grouping live in session keys shared with other pages.
Imports System.Configuration
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports reportes.samm_logica
Imports website.samm_web.web

Namespace samm_controles
Partial Class controles_rep_filtro
    Inherits System.Web.UI.UserControl

    Public Event filtro As EventHandler
    ''' <summary>
    ''' Kept in ViewState so the id survives postbacks, since page_load only assigns it on the first
    ''' request. A missing entry reads back as Nothing, which the Integer return turns into 0.
    ''' </summary>
    Public Property a_int_idReporte As Integer
        Get
            Return ViewState("a_int_idReporte")
        End Get
        Set(value As Integer)
            ViewState("a_int_idReporte") = value
        End Set
    End Property

    ''' <summary>
    ''' All setup happens only on the first request. On postbacks the grid rows, lists and their
    ''' values come back from view state.
    ''' </summary>
    Protected Sub page_load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then

            ' El identificador del reporte
            If Not Request.QueryString("r") = "" Then
                ' "r" must be integer text, because CInt raises an exception on anything else.
                Me.a_int_idReporte = CInt(Request.QueryString("r"))
            Else
                Me.a_int_idReporte = 0
            End If

            ' With no report id (0 or less) the whole filter table is hidden and nothing is
            ' loaded.
            If Me.a_int_idReporte > 0 Then
                tbl_filtro.Visible = True

                ' The order matters. s_cargarGrilla binds the grid and sets defaults, and
                ' s_actualizarDrop fills the chart list before any preselection. s_colocarValores
                ' then finds controls inside the bound rows.
                s_cargarGrilla()
                s_enlazarOpciones()
                s_actualizarDrop(Me.a_int_idReporte)

                ' Colapsar el panel de filtro, despues de ejecutado
                clp_filtro.Collapsed = Request.QueryString("acep") = "1"

                ' Visible la opción exportar solo para el reporte de consultas
                chb_exportar.Visible = New samm_datos.rep_reporte(Me.a_int_idReporte, -1).a_str_reporte_codigo = "CONSULTAS"

                ' Runs last so that values already in the query string overwrite the defaults the
                ' grid was bound with.
                s_colocarValores()

            Else
                tbl_filtro.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Pushes query-string values back into the row controls. For each name=value pair it scans the
    ''' grid rows and stops at the first row whose lbl_campo text contains the name. Inside a row it
    ''' tries text, number, date, multiple search, single search and then radio list, in that order.
    ''' The match is a substring test, so name "fecha" also matches a label such as "fecha_fin".
    ''' </summary>
    Public Sub s_colocarValores()

        Dim txt As TextBox

        Dim rad As RadioButtonList
        Dim fec As fechaAvanzada
        Dim bus As busquedaAvanzada
        Dim bum As controles_general_busquedaAvanzadaMultiple

        f_str_urlActual()

        ' ToString on the query collection gives the URL-encoded form. That is why the date branch
        ' decodes its value and the list branches turn "%2c" back into commas.
        Dim campos() As String = Request.QueryString.ToString.Split("&")
        For Each campo As String In campos
            Dim p() As String = campo.Split("=")
            If p.Length > 0 Then
                For Each c As DataListItem In grd_filtro.Items
                    ' Only the text before the first "+" is the field name. f_str_filtro writes
                    ' multiple-search values as "campo =4,7", and the encoded space arrives as
                    ' "+", so the key "campo+" becomes "campo".
                    Dim key As String = p(0).Split("+")(0).ToString
                    ' Routing and control keys are never treated as field names. Continue For
                    ' moves on to the next grid row and never matches, so every row is skipped for
                    ' these keys.
                    If Array.IndexOf(New String() {"t", "r", "key", "id", "acep", "p"}, key) >= 0 Then Continue For
                    txt = c.FindControl("txt_texto")
                    ' Exit For leaves the row scan, so one query value fills at most one row.
                    If txt.Visible AndAlso CType(c.FindControl("lbl_campo"), Label).Text.Contains(key) Then
                        txt.Text = p(1).ToString
                        Exit For
                    End If

                    txt = c.FindControl("txt_numero")
                    If txt.Visible AndAlso CType(c.FindControl("lbl_campo"), Label).Text.Contains(key) Then
                        txt.Text = p(1).ToString
                        Exit For
                    End If

                    fec = c.FindControl("fec_fecha")
                    If fec.Visible AndAlso CType(c.FindControl("lbl_campo"), Label).Text.Contains(key) Then
                        ' The value is decoded, any remaining plus signs are removed, and it is
                        ' parsed with CDate under the current culture. Only day, month and year
                        ' are kept.
                        Dim vValor As String = HttpUtility.UrlDecode(p(1).ToString)
                        vValor = vValor.Replace("+", "")
                        fec.FechaSeleccionada = Format(CDate(vValor), "dd/MM/yyyy")
                        Exit For
                    End If
                    bum = c.FindControl("bus_multiple")
                    ' Every visible multiple-search row that is examined gets a_bol_postBack =
                    ' True, even when its label does not match the key.
                    If bum.Visible Then
                        Dim lbl As Label = c.FindControl("lbl_campo")
                        bum.a_bol_postBack = True
                        If lbl.Text.Contains(key) Then
                            ' Multiple-search values are comma lists such as "4,7", which reach
                            ' this point encoded as "4%2c7".
                            Dim vValor As String = p(1).ToString.Replace("%2c", ",").ToString
                            bum.ValorSeleccionado = vValor
                            bum.s_enlazar()
                            Exit For
                        End If
                    End If
                    bus = c.FindControl("bus_avanzada")
                    If bus.Visible AndAlso CType(c.FindControl("lbl_campo"), Label).Text.Contains(key) Then
                        Dim vValor As String = p(1).ToString.Replace("%2c", ",").ToString
                        ' A single search holds one integer id, so the value must convert with
                        ' CInt.
                        bus.ValorSeleccionado = CInt(vValor)
                        Exit For
                    End If

                    rad = c.FindControl("rbl_bit")

                    ' This branch has no Exit For, so every later radio row whose label contains
                    ' the key also receives the value.
                    If rad.Visible AndAlso CType(c.FindControl("lbl_campo"), Label).Text.Contains(key) Then
                        Dim vValor As String = p(1).ToString.Replace("%2c", ",").ToString
                        rad.SelectedValue = p(1).ToString
                    End If

                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Binds the report's options to cblOpciones and preselects them. The saved format is
    ''' "code.text" entries joined by "|". A selection already saved in session for this report wins
    ''' over the options flagged defecto. When the defaults are used, they are saved to session at
    ''' once.
    ''' </summary>
    Public Sub s_enlazarOpciones()
        ' Reads id, text, code and the defecto flag for every option of this report.
        Dim dttOpciones As DataTable = samm_datos.rep_opcionReporte.f_dttrep_opcionReportes("id_reporte=" & Me.a_int_idReporte, "", "id, opcionReporte, opcionReporte_codigo,defecto", f_str_empresaActual("rep_opcionReporte"))
        Dim vstr_opciones As String

        ' Si no tiene opciones, esconde el grupo de checkbox
        If dttOpciones.Rows.Count = 0 Then
            ' Without options, both the label and the checkbox list are hidden and nothing else
            ' runs.
            lbl_opciones.Visible = False
            cblOpciones.Visible = False
            Exit Sub
        End If

        ' Si tiene opciones, muestra el grupo de checkbox y enlaza las opciones
        lbl_opciones.Visible = True
        cblOpciones.Visible = True
        cblOpciones.DataSource = dttOpciones
        cblOpciones.DataTextField = "opcionreporte"
        cblOpciones.DataValueField = "opcionreporte_codigo"
        cblOpciones.DataBind()

        ' si hay opciones definidas para el reporte, se seleccionan de una vez
        vstr_opciones = f_str_getopcionesReporte()
        If vstr_opciones <> "" Then
            ' Only the part before the first "." is the code that matches a checkbox value. For
            ' example "RES.Resumen|DET.Detalle|" checks RES and DET, and the empty last entry
            ' finds nothing. A saved "-1" (nothing chosen) also matches no box, so the defaults
            ' are not applied again.
            Dim arrIDs() As String = vstr_opciones.Split("|")
            For Each vstr_id As String In arrIDs
                If Not cblOpciones.Items.FindByValue(vstr_id.Split(".")(0)) Is Nothing Then
                    cblOpciones.Items.FindByValue(vstr_id.Split(".")(0)).Selected = True
                End If
            Next
            ' A saved selection ends the method here, so the defecto flags are ignored.
            Exit Sub
        End If

        ' Por defecto los checkbox de opciones, son las que tengan con defecto = 1
        If vstr_opciones = "" Then
            For Each vdtr As DataRow In dttOpciones.Rows
                If CBool(vdtr("defecto")) Then
                    ' Builds a string with a leading pipe, for example "|RES.Resumen".
                    ' Substring(1) removes that pipe before it is saved.
                    vstr_opciones = vstr_opciones & "|" & vdtr("opcionreporte_codigo") & "." & vdtr("opcionreporte")
                End If
            Next
        End If

        If vstr_opciones <> "" Then
            s_setopcionesReporte(vstr_opciones.Substring(1))
            ' This splits the untrimmed string, so the first entry is empty and simply matches no
            ' box.
            Dim arrIDs() As String = vstr_opciones.Split("|")
            For Each vstr_id As String In arrIDs
                If Not cblOpciones.Items.FindByValue(vstr_id.Split(".")(0)) Is Nothing Then
                    cblOpciones.Items.FindByValue(vstr_id.Split(".")(0)).Selected = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid with this report's parameter fields. Each row gets a resource label, a type
    ''' tag, and values "valor" and "valor_2" that are taken from the query string or from day
    ''' offsets. It then binds grd_filtro and lets s_establecerPropiedadesEspeciales adjust the
    ''' search controls.
    ''' </summary>
    Public Sub s_cargarGrilla()
        Dim rep_reporte As New samm_datos.rep_reporte(Me.a_int_idReporte, f_int_usuarioActual)

        ' Both panel captions are the resource prefix followed by the report name in upper case.
        clp_filtro.ExpandedText = f_str_textoDesdeArchivoRecurso("res_reportes", "filtro") + rep_reporte.a_str_reporte.ToUpper
        clp_filtro.CollapsedText = f_str_textoDesdeArchivoRecurso("res_reportes", "filtro") + rep_reporte.a_str_reporte.ToUpper

        ' This restores the "top" choice sent by the previous accept.
        If Not Request.QueryString("top") = "" Then drp_topIndicador.SelectedValue = Request.QueryString("top")

        Dim dttIndicadores As DataTable = samm_datos.rep_indicador.f_dttrep_indicadores("id_reporte=" & Me.a_int_idReporte, "", "id", f_str_empresaActual("rep_indicador"))

        ' The top and chart-option rows appear only for reports with indicators. bti_aceptar_Click
        ' reads the same visibility to decide whether to add "top" and "p".
        If dttIndicadores.Rows.Count > 0 Then
            tr_topIndicador.Visible = True
            trOpcionesIndicador.Visible = True

        Else
            trOpcionesIndicador.Visible = False
            tr_topIndicador.Visible = False

        End If

        ' Only fields flagged esParametro are read. The aliases give columns campo, id_tipo, valor
        ' (the default value) and filtro (the field code). For date types, filtro holds a signed
        ' day offset when it is numeric.
        Dim dttParametros As DataTable = samm_datos.rep_campoReporte.f_dttrep_campoReportes("esParametro=1 and id_reporte=" & Me.a_int_idReporte, "", "id,campoReporte as campo,id_tipocamporeporte as id_tipo,rep_reporte_reporte,valorDefecto as valor,tabla,campoReporte_codigo as filtro", f_str_empresaActual("rep_reporte"))

        ' These columns are added here: tipo is a short type tag, label is the resource text, and
        ' valor_2 is the upper bound of date ranges.
        dttParametros.Columns.Add("tipo")
        dttParametros.Columns.Add("label")
        dttParametros.Columns.Add("valor_2")

        For Each dtr_parametro As DataRow In dttParametros.Rows
            ' Labels are resource lookups keyed by the table name with dots turned into
            ' underscores. User text or list fields use key "nombre". Id fields use the table name
            ' minus its first four characters, so "ter_tercero" gives "tercero". Any other field
            ' uses its own lower-case name.
            If CBool(dtr_parametro("tabla") = "seg_usuario" AndAlso (dtr_parametro("id_tipo") = samm_logica.enu_tipoCampoReporte.Texto Or dtr_parametro("id_tipo") = samm_logica.enu_tipoCampoReporte.Lista)) Then
                dtr_parametro("label") = f_str_textoRecurso("nombre", dtr_parametro("tabla").ToString.Replace(".", "_"), False)

            ElseIf dtr_parametro("campo") = "id" Then
                dtr_parametro("label") = f_str_textoRecurso(dtr_parametro("tabla").ToString.Replace(".", "_").Substring(4), dtr_parametro("tabla").ToString.Replace(".", "_"), False)
            Else
                dtr_parametro("label") = f_str_textoRecurso(dtr_parametro("campo").ToString.ToLower.Replace(".", "_"), dtr_parametro("tabla").ToString.Replace(".", "_"), False)
            End If
            If dtr_parametro("id_tipo") = samm_logica.enu_tipoCampoReporte.Texto Then
                dtr_parametro("tipo") = "texto"
            ElseIf dtr_parametro("id_tipo") = samm_logica.enu_tipoCampoReporte.MultipleSeleccion Then
                dtr_parametro("tipo") = "mul"
                dtr_parametro("tabla") = dtr_parametro("tabla")
            ElseIf dtr_parametro("id_tipo") = samm_logica.enu_tipoCampoReporte.FechaHora Then
                ' Date-time range. On the first visit (no acep) a numeric offset n builds the
                ' range around now. When n > 0 the range runs from now to now+n days. Otherwise it
                ' runs from now+n to now, so -7 means the last seven days and 0 gives now to now.
                dtr_parametro("tipo") = "fh"
                ' Si es la primera vez que ingresa, le coloca la fecha actual y la fecha con los intervalos definidos
                If Request.QueryString("acep") = "" Then
                    ' Si se definieron intervalos, los asigna
                    If IsNumeric(dtr_parametro("filtro")) Then
                        If dtr_parametro("filtro") > 0 Then
                            ' Si es "Los próximos..." 
                            dtr_parametro("valor") = Format(Now, "dd/MM/yyyy HH:mm")
                            dtr_parametro("valor_2") = Format(Now.AddDays(dtr_parametro("filtro")), "dd/MM/yyyy HH:mm")
                        Else
                            ' Si es "Los últimos..." 
                            dtr_parametro("valor") = Format(Now.AddDays(dtr_parametro("filtro")), "dd/MM/yyyy HH:mm")
                            dtr_parametro("valor_2") = Format(Now, "dd/MM/yyyy HH:mm")
                        End If
                    End If
                Else
                    ' Se coloca los valores de búsqueda que se hayan definido
                    Dim bol_tipoFiltro As Boolean = IsNumeric(dtr_parametro("filtro"))
                    ' After an accept, the query value for the field is used when it parses as a
                    ' date. Otherwise, with a numeric offset, the lower bound falls back to
                    ' now+min(n,0): -7 gives seven days ago and 5 gives now.
                    If bol_tipoFiltro And Not IsDate(Request.QueryString.Item(dtr_parametro("campo"))) Then
                        dtr_parametro("valor") = Format(Now.AddDays(IIf(dtr_parametro("filtro") > 0, 0, dtr_parametro("filtro"))), "dd/MM/yyyy HH:mm")
                    Else
                        dtr_parametro("valor") = Format(CDate(Request.QueryString.Item(dtr_parametro("campo"))), "dd/MM/yyyy HH:mm")
                    End If
                    ' The upper bound comes from the field name plus "_b". Its fallback is
                    ' now+max(n,0): 5 gives five days ahead and -7 gives now.
                    If IsNumeric(dtr_parametro("filtro")) And Not IsDate(Request.QueryString.Item(dtr_parametro("campo") & "_b")) Then

                        dtr_parametro("valor_2") = Format(Now.AddDays(IIf(dtr_parametro("filtro") < 0, 0, dtr_parametro("filtro"))), "dd/MM/yyyy HH:mm")
                    Else
                        dtr_parametro("valor_2") = Format(CDate(Request.QueryString.Item(dtr_parametro("campo") & "_b")), "dd/MM/yyyy HH:mm")
                    End If
                End If
            ElseIf dtr_parametro("id_tipo") = samm_logica.enu_tipoCampoReporte.Numero Then
                dtr_parametro("tipo") = "numero"
            ElseIf dtr_parametro("id_tipo") = samm_logica.enu_tipoCampoReporte.Fecha Then
                ' Same rules as the date-time case above, but with day-only formatting.
                dtr_parametro("tipo") = "fecha"
                ' Si es la primera vez que ingresa, le coloca la fecha actual y la fecha con los intervalos definidos
                If Request.QueryString("acep") = "" Then
                    ' Si se definieron intervalos, los asigna
                    If IsNumeric(dtr_parametro("filtro")) Then
                        If dtr_parametro("filtro") > 0 Then
                            ' Si es "Los próximos..." 
                            dtr_parametro("valor") = Format(Now, "dd/MM/yyyy")
                            dtr_parametro("valor_2") = Format(Now.AddDays(dtr_parametro("filtro")), "dd/MM/yyyy")
                        Else
                            ' Si es "Los últimos..." 
                            dtr_parametro("valor") = Format(Now.AddDays(dtr_parametro("filtro")), "dd/MM/yyyy")
                            dtr_parametro("valor_2") = Format(Now, "dd/MM/yyyy")
                        End If
                    End If
                Else
                    ' Se coloca los valores de búsqueda que se hayan definido
                    Dim bol_tipoFiltro As Boolean = IsNumeric(dtr_parametro("filtro"))
                    If bol_tipoFiltro And Not IsDate(Request.QueryString.Item(dtr_parametro("campo"))) Then
                        dtr_parametro("valor") = Format(Now.AddDays(IIf(dtr_parametro("filtro") > 0, 0, dtr_parametro("filtro"))), "dd/MM/yyyy")
                    Else
                        dtr_parametro("valor") = Format(CDate(Request.QueryString.Item(dtr_parametro("campo"))), "dd/MM/yyyy")
                    End If
                    If IsNumeric(dtr_parametro("filtro")) And Not IsDate(Request.QueryString.Item(dtr_parametro("campo") & "_b")) Then
                        dtr_parametro("valor_2") = Format(Now.AddDays(IIf(dtr_parametro("filtro") < 0, 0, dtr_parametro("filtro"))), "dd/MM/yyyy")
                    Else
                        dtr_parametro("valor_2") = Format(CDate(Request.QueryString.Item(dtr_parametro("campo") & "_b")), "dd/MM/yyyy")
                    End If
                End If

            ElseIf dtr_parametro("id_tipo") = samm_logica.enu_tipoCampoReporte.Lista Then
                dtr_parametro("tipo") = "lista"
                dtr_parametro("tabla") = dtr_parametro("tabla")
            ElseIf dtr_parametro("id_tipo") = samm_logica.enu_tipoCampoReporte.Bit Then
                dtr_parametro("tipo") = "bit"
            End If
            ' Any non-Fecha row still without a value takes the raw query value for its field.
            ' Fecha rows never use this fallback.
            If dtr_parametro("valor") = "" AndAlso dtr_parametro("id_tipo") <> samm_logica.enu_tipoCampoReporte.Fecha Then dtr_parametro("valor") = Request.QueryString.Item(dtr_parametro("campo"))
        Next

        grd_filtro.DataSource = dttParametros
        grd_filtro.DataBind()
        ' Must follow DataBind, because it walks the freshly created grid items.
        s_establecerPropiedadesEspeciales()

    End Sub

    ''' <summary>
    ''' Handles a selection change from a search control in a grid row and re-filters the controls
    ''' that depend on it. The sender's type name picks the branch: multiple search or single
    ''' search.
    ''' </summary>
    Protected Sub s_ejecutarFiltro(ByVal sender As Object, ByVal e As EventArgs)
        Dim bus As busquedaAvanzada = Nothing
        Dim bum As controles_general_busquedaAvanzadaMultiple = Nothing
        If sender.GetType.Name = GetType(controles_general_busquedaAvanzadaMultiple).Name Then
            bum = sender
            If bum.a_bol_postBack And bum.Visible Then
                For Each ddi As DataListItem In grd_filtro.Items
                    Dim lbl_filtro As Label = ddi.FindControl("lbl_filtro")
                    Dim bus_avanzada As controles_general_busquedaAvanzadaMultiple = ddi.FindControl("bus_avanzada")
                    ' lbl_filtro holds a condition such as "id_tercero=". The part before "="
                    ' loses its first three characters, giving "tercero", and f_str_nombreTabla
                    ' maps that to a table. When that table is the sender's, the condition plus
                    ' the selected value becomes the row's filter, for example "id_tercero=4,7". A
                    ' "1=1" row is never narrowed.
                    If lbl_filtro.Text.Contains("=") And lbl_filtro.Text <> "1=1" And bus_avanzada.Visible AndAlso samm_logica.Aplicacion.f_str_nombreTabla(lbl_filtro.Text.Split("=")(0).Substring(3)) = bum.a_str_tabla Then
                        bus_avanzada.a_str_filtros = lbl_filtro.Text & bum.ValorSeleccionado
                        ' A dependent row filtered this way is never required.
                        bus_avanzada.a_bln_obligatorio = False
                        bus_avanzada.s_enlazar()
                    End If
                Next
            End If
        Else
            bus = sender
            If bus.a_bol_postBack And bus.Visible Then
                For Each ddi As DataListItem In grd_filtro.Items
                    Dim lbl_filtro As Label = ddi.FindControl("lbl_filtro")
                    Dim bus_avanzada As busquedaAvanzada = ddi.FindControl("bus_avanzada")
                    If lbl_filtro.Text.Contains("=") And lbl_filtro.Text <> "1=1" And bus_avanzada.Visible AndAlso samm_logica.Aplicacion.f_str_nombreTabla(lbl_filtro.Text.Split("=")(0).Substring(3)) = bus.a_str_tabla Then
                        bus_avanzada.a_str_filtros = lbl_filtro.Text & bus.ValorSeleccionado
                        bus_avanzada.s_enlazar()
                    End If
                Next
                ' Si el parámetro de búsqueda tiene como tabla a ter_tercero, quiere decir, reporte de ter_sucursal
                If bus.a_str_tabla = "ter_tercero" And bus.Visible Then
                    If bus.ValorSeleccionado > 0 Then
                        For Each ddi As DataListItem In grd_filtro.Items
                            ' Con el tercero seleccionado, filtra las sucursales
                            Dim bus_avanzada As busquedaAvanzada = ddi.FindControl("bus_avanzada")
                            If bus_avanzada.a_str_tabla = "ter_sucursal" Then
                                bus_avanzada.a_str_filtros = " id_tercero in (" & bus.ValorSeleccionado & ")"
                                bus_avanzada.s_enlazar()
                            End If

                            Dim bus_multiple As controles_general_busquedaAvanzadaMultiple = ddi.FindControl("bus_multiple")
                            If bus_multiple.a_str_tabla = "ter_sucursal" Then
                                bus_multiple.a_str_filtros = " id_tercero in (" & bus.ValorSeleccionado & ")"
                                bus_multiple.s_enlazar()
                            End If
                        Next
                    Else
                        Dim bus_multiple As controles_general_busquedaAvanzadaMultiple = TryCast(sender, controles_general_busquedaAvanzadaMultiple)
                        For Each ddi As DataListItem In grd_filtro.Items
                            Dim bus_avanzada As busquedaAvanzada = ddi.FindControl("bus_avanzada")
                            If bus_avanzada.a_str_tabla = "ter_sucursal" Then
                                bus_avanzada.a_str_filtros = " id_tercero in (" + If(bus_multiple IsNot Nothing, bus_multiple.ValorSeleccionado, bus.ValorSeleccionado.ToString) + ")"
                                bus_avanzada.s_enlazar()
                            End If
                            Dim bus_avanzada1 As controles_general_busquedaAvanzadaMultiple = ddi.FindControl("bus_multiple")
                            If bus_avanzada1.a_str_tabla = "ter_sucursal" Then
                                bus_avanzada1.a_str_filtros = " id_tercero in (" & bus.ValorSeleccionado & ")"
                                bus_avanzada1.s_enlazar()
                            End If
                        Next
                    End If

                End If

                ' Si el parámetro de búsqueda tiene como tabla a ter_sucursal, quiere decir, reporte de equ_equipo
                If bus.a_str_tabla = "ter_sucursal" Then
                    If bus.ValorSeleccionado > 0 Then
                        For Each ddi As DataListItem In grd_filtro.Items
                            ' Con la sucursal seleccionada, filtra los equipos
                            Dim bus_avanzada As busquedaAvanzada = ddi.FindControl("bus_avanzada")
                            If bus_avanzada.a_str_tabla = "equ_equipo" Then
                                bus_avanzada.a_str_filtros = " id_sucursal in (" & bus.ValorSeleccionado & ")"
                                bus_avanzada.s_enlazar()
                            End If

                            Dim bus_multiple As controles_general_busquedaAvanzadaMultiple = ddi.FindControl("bus_multiple")
                            If bus_multiple.a_str_tabla = "equ_equipo" Then
                                bus_multiple.a_str_filtros = " id_sucursal in (" & bus.ValorSeleccionado & ")"
                                bus_multiple.s_enlazar()
                            End If
                        Next
                    Else
                        Dim bus_multiple As controles_general_busquedaAvanzadaMultiple = TryCast(sender, controles_general_busquedaAvanzadaMultiple)
                        For Each ddi As DataListItem In grd_filtro.Items
                            Dim bus_avanzada As busquedaAvanzada = ddi.FindControl("bus_avanzada")
                            If bus_avanzada.a_str_tabla = "equ_equipo" Then
                                bus_avanzada.a_str_filtros = " id_sucursal in (" + If(bus_multiple IsNot Nothing, bus_multiple.ValorSeleccionado, bus.ValorSeleccionado.ToString) + ")"
                                bus_avanzada.s_enlazar()
                            End If

                            Dim bus_avanzada1 As controles_general_busquedaAvanzadaMultiple = ddi.FindControl("bus_multiple")
                            If bus_avanzada1.a_str_tabla = "equ_equipo" Then
                                bus_avanzada1.a_str_filtros = " id_sucursal in (" & bus.ValorSeleccionado & ")"
                                bus_avanzada1.s_enlazar()
                            End If
                        Next
                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Joins the checked options as "code.text|" entries, each with a trailing pipe, for example
    ''' "RES.Resumen|DET.Detalle|". It returns "-1" when none are checked. That keeps the saved
    ''' value non-empty, so s_enlazarOpciones leaves every box clear instead of applying the
    ''' defaults.
    ''' </summary>
    Private Function f_str_opciones() As String
        Dim vstr_opciones As String = ""
        For Each vlis_itemOpcion As ListItem In cblOpciones.Items
            If vlis_itemOpcion.Selected Then
                vstr_opciones = vstr_opciones + vlis_itemOpcion.Value + "." + vlis_itemOpcion.Text + "|"
            End If
        Next
        If vstr_opciones = "" Then
            Return "-1"
        Else
            Return vstr_opciones
        End If
    End Function

    ''' <summary>
    ''' The session is written before the redirect so the next page load reads the new options, sort
    ''' and grouping. The target URL is the routing keys and filter from f_str_filtro, plus top and
    ''' chart settings when their rows are shown, plus acep=1.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

        ' Almacenar las opciones seleccionadas por el usuario
        s_setopcionesReporte(f_str_opciones())

        ' Almacenar las selección de ordenamiento y agrupamiento
        s_setcampoOrdenamiento(f_str_ordenamiento())
        s_setcampoAgrupamiento(f_str_agrupamiento())


        Dim vstr_top As String = ""
        Dim vstr_opcionesIndicador As String = ""

        If tr_topIndicador.Visible Then
            vstr_top = "top=" & drp_topIndicador.SelectedItem.Value

        End If

        If trOpcionesIndicador.Visible Then
            ' The chart type and the template type are joined without a separator, for example
            ' "columnas" and 1 give "p=columnas1". s_actualizarDrop removes exactly one final
            ' character to get the choice back, so this relies on a single-digit template type.
            vstr_opcionesIndicador = "p=" & drpTipoGrafico.SelectedValue & RFI.f_int_tipoPlantilla(Me.a_int_idReporte, f_str_empresaActual("rep_reporte"))
        End If

        Dim p_str_filtro As String = f_str_filtro()

        ' f_str_filtro's result already starts with "?" whenever routing keys or filters exist, so
        ' extra keys are appended with "&".
        If tr_topIndicador.Visible Then p_str_filtro = p_str_filtro + "&" + vstr_top

        If trOpcionesIndicador.Visible Then p_str_filtro = p_str_filtro + "&" + vstr_opcionesIndicador

        ' Export navigates from the browser through a registered script with exportExcel=1.
        ' Otherwise the server redirects. Both add acep=1, which collapses the panel and makes
        ' s_cargarGrilla prefer the query dates.
        If chb_exportar.Visible = True And chb_exportar.Checked = True Then
            ScriptManager.RegisterClientScriptBlock(Me.Page, Me.Page.GetType(), "exportarExcel", "javascript:document.location.href='" & HttpUtility.JavaScriptStringEncode(getIndicadorPage() & p_str_filtro + "&acep=1&exportExcel=1") & "';", True)
        Else
            Response.Redirect(getIndicadorPage() & p_str_filtro + "&acep=1")
        End If


    End Sub

    ''' <summary>
    ''' Returns "" both when the session key is missing and when it is empty. This key is not tied
    ''' to the report id.
    ''' </summary>
    Function f_str_getcampoOrdenamiento() As String
        If System.Web.HttpContext.Current.Session("samm_ordenamiento") IsNot Nothing AndAlso System.Web.HttpContext.Current.Session("samm_ordenamiento") <> "" Then
            Return System.Web.HttpContext.Current.Session("samm_ordenamiento")
        Else
            Return ""
        End If
    End Function

    Function f_str_getcampoAgrupamiento() As String
        If System.Web.HttpContext.Current.Session("samm_agrupamiento") IsNot Nothing AndAlso System.Web.HttpContext.Current.Session("samm_agrupamiento") <> "" Then
            Return System.Web.HttpContext.Current.Session("samm_agrupamiento")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' This key is suffixed with the raw "r" query value, so each report keeps its own option
    ''' selection.
    ''' </summary>
    Function f_str_getopcionesReporte() As String
        If System.Web.HttpContext.Current.Session("samm_opcionReporte_" + Request.QueryString("r")) IsNot Nothing AndAlso System.Web.HttpContext.Current.Session("samm_opcionReporte_" + Request.QueryString("r")) <> "" Then
            Return System.Web.HttpContext.Current.Session("samm_opcionReporte_" + Request.QueryString("r"))
        Else
            Return ""
        End If
    End Function

    Sub s_setcampoOrdenamiento(ByVal p_str_ordenamiento As String)
        System.Web.HttpContext.Current.Session("samm_ordenamiento") = p_str_ordenamiento
    End Sub

    Sub s_setcampoAgrupamiento(ByVal p_str_agrupamiento As String)
        System.Web.HttpContext.Current.Session("samm_agrupamiento") = p_str_agrupamiento
    End Sub

    Sub s_setopcionesReporte(ByVal p_str_opcionesReporte As String)
        System.Web.HttpContext.Current.Session("samm_opcionReporte_" + Request.QueryString("r")) = p_str_opcionesReporte
    End Sub

    ''' <summary>
    ''' Builds the report URL. It starts from the routing keys, then adds one "&amp;field=value"
    ''' piece per row. The first visible control in the row decides the piece: text, number, date,
    ''' single search, multiple search, then radio list. Empty controls add nothing. Text is
    ''' URL-encoded, while other values are added as they are.
    ''' </summary>
    Private Function f_str_filtro() As String

        Dim vstr_urlActual = f_str_urlActual()

        Dim vstr_filtro As String = ""

        Dim txt As TextBox
        Dim lbl As Label
        Dim rad As RadioButtonList
        Dim fec As fechaAvanzada
        Dim bus As busquedaAvanzada
        Dim bum As controles_general_busquedaAvanzadaMultiple

        For Each dli As DataListItem In grd_filtro.Items
            txt = dli.FindControl("txt_texto")
            If txt.Visible Then
                If txt.Text <> "" Then
                    lbl = dli.FindControl("lbl_campo")
                    vstr_filtro = vstr_filtro & "&" & lbl.Text & "=" & HttpUtility.UrlEncode(txt.Text)
                End If
            Else
                txt = dli.FindControl("txt_numero")
                If txt.Visible Then
                    If txt.Text <> "" Then
                        lbl = dli.FindControl("lbl_campo")
                        vstr_filtro = vstr_filtro & "&" & lbl.Text & "=" & txt.Text
                    End If
                    ' Number rows can also send an upper bound under the field name plus "_b".
                    txt = dli.FindControl("txt_numero_bus")
                    If txt.Text <> "" Then
                        lbl = dli.FindControl("lbl_campo")
                        vstr_filtro = vstr_filtro & "&" & lbl.Text & "_b=" & txt.Text
                    End If
                Else
                    fec = dli.FindControl("fec_fecha")
                    If fec.Visible Then
                        ' Prefix "ff" marks a day-only date. Any other prefix sends day and time.
                        If fec.a_str_prefijo = "ff" Then
                            ' An empty Date and 1/1/1900 both count as "no date" and are left out.
                            If Not fec.FechaSeleccionada = Nothing AndAlso Not fec.FechaSeleccionada = #1/1/1900# Then
                                lbl = dli.FindControl("lbl_campo")
                                vstr_filtro = vstr_filtro & "&" & lbl.Text & "=" & Format(fec.FechaSeleccionada, "dd/MM/yyyy")
                            End If
                            fec = dli.FindControl("fec_fecha_bus")
                            If Not fec.FechaSeleccionada = Nothing AndAlso Not fec.FechaSeleccionada = #1/1/1900# Then
                                lbl = dli.FindControl("lbl_campo")
                                vstr_filtro = vstr_filtro & "&" & lbl.Text & "_b=" & Format(fec.FechaSeleccionada, "dd/MM/yyyy")
                            End If
                        Else

                            If Not fec.FechaSeleccionada = Nothing AndAlso Not fec.FechaSeleccionada = #1/1/1900# Then
                                lbl = dli.FindControl("lbl_campo")
                                vstr_filtro = vstr_filtro & "&" & lbl.Text & "=" & Format(fec.FechaSeleccionada, "dd/MM/yyyy HH:mm")
                            End If
                            fec = dli.FindControl("fec_fecha_bus")
                            If Not fec.FechaSeleccionada = Nothing AndAlso Not fec.FechaSeleccionada = #1/1/1900# Then
                                lbl = dli.FindControl("lbl_campo")
                                vstr_filtro = vstr_filtro & "&" & lbl.Text & "_b=" & Format(fec.FechaSeleccionada, "dd/MM/yyyy HH:mm")
                            End If
                        End If
                    Else
                        bus = dli.FindControl("bus_avanzada")
                        If bus.Visible Then
                            If bus.ValorSeleccionado > 0 Then
                                lbl = dli.FindControl("lbl_campo")

                                ' Cuando el parámetro de búsqueda es campo id
                                If lbl.Text = "id" Then
                                    Dim vstr_urlFiltrada As String = ""
                                    Dim bol_idIncluido As Boolean = False
                                    For Each vstr_v As String In vstr_urlActual.Split("&")
                                        If vstr_v.Contains("id=") Then
                                            ' Si contiene el texto "id"
                                            vstr_urlFiltrada = vstr_urlFiltrada & "&id=" & bus.ValorSeleccionado
                                            bol_idIncluido = True
                                        Else
                                            vstr_urlFiltrada = vstr_urlFiltrada & "&" & vstr_v
                                        End If
                                    Next
                                    If bol_idIncluido = False Then
                                        vstr_urlFiltrada = vstr_urlFiltrada & "&id=" & bus.ValorSeleccionado
                                    End If
                                    If Not vstr_urlFiltrada = "" Then vstr_urlActual = vstr_urlFiltrada.Substring(1)

                                Else
                                    vstr_filtro = vstr_filtro & "&" & lbl.Text & "=" & bus.ValorSeleccionado
                                End If

                            End If
                        Else
                            bum = dli.FindControl("bus_multiple")
                            If bum.Visible Then
                                If Not bum.ValorSeleccionado = "" Then
                                    ' Keeps the multiple search in its postback mode after a value
                                    ' has been sent.
                                    bum.a_bol_postBack = True
                                    lbl = dli.FindControl("lbl_campo")
                                    If lbl.Text = "id" Then
                                        Dim vstr_urlFiltrada As String = ""
                                        Dim bol_idIncluido As Boolean = False
                                        For Each vstr_v As String In vstr_urlActual.Split("&")
                                            If vstr_v.Contains("id=") Then
                                                ' Si contiene el texto "id="
                                                If bum.ValorSeleccionado.LastIndexOf(",") = bum.ValorSeleccionado.Length - 1 Then
                                                    vstr_urlFiltrada = vstr_urlFiltrada & "&id= " & bum.ValorSeleccionado.Remove(bum.ValorSeleccionado.LastIndexOf(","), 1)
                                                Else
                                                    vstr_urlFiltrada = vstr_urlFiltrada & "&id= " & bum.ValorSeleccionado
                                                End If
                                                bol_idIncluido = True
                                            Else
                                                vstr_urlFiltrada = vstr_urlFiltrada & "&" & vstr_v
                                            End If
                                        Next
                                        If bol_idIncluido = False Then
                                            If bum.ValorSeleccionado.LastIndexOf(",") = bum.ValorSeleccionado.Length - 1 Then
                                                vstr_urlFiltrada = vstr_urlFiltrada & "&id= " & bum.ValorSeleccionado.Remove(bum.ValorSeleccionado.LastIndexOf(","), 1)
                                            Else
                                                vstr_urlFiltrada = vstr_urlFiltrada & "&id= " & bum.ValorSeleccionado
                                            End If
                                        End If
                                        If Not vstr_urlFiltrada = "" Then vstr_urlActual = vstr_urlFiltrada.Substring(1)
                                    Else
                                        If bum.ValorSeleccionado.LastIndexOf(",") = bum.ValorSeleccionado.Length - 1 Then
                                            ' The space before "=" reaches the URL as "+".
                                            ' s_colocarValores cuts the key at "+" to get the
                                            ' field name back.
                                            vstr_filtro = vstr_filtro & "&" & lbl.Text & " =" & bum.ValorSeleccionado.Remove(bum.ValorSeleccionado.LastIndexOf(","), 1)
                                        Else
                                            vstr_filtro = vstr_filtro & "&" & lbl.Text & " =" & bum.ValorSeleccionado

                                        End If
                                    End If
                                End If
                            Else
                                rad = dli.FindControl("rbl_bit")
                                If rad.Visible Then
                                    If Not rad.SelectedValue = "" Then
                                        lbl = dli.FindControl("lbl_campo")
                                        vstr_filtro = vstr_filtro & "&" & lbl.Text & "=" & rad.SelectedValue
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        If vstr_filtro <> "" Then
            ' The filter joins the routing part with "&" when that part already holds "?", and
            ' with "?" otherwise. For example "?t=2&r=3" and "&nombre=abc" give
            ' "?t=2&r=3&nombre=abc".
            vstr_filtro = IIf(vstr_urlActual.Contains("?"), "&", "?") & vstr_filtro.Substring(1)
        Else
            vstr_filtro = ""
        End If

        Return vstr_urlActual & vstr_filtro
    End Function

    ''' <summary>
    ''' Keeps only the keys t, r, key and id, in query-string order and without re-encoding their
    ''' values. For example it returns "?t=2&amp;r=3", or "" when none are present.
    ''' </summary>
    Private Function f_str_urlActual() As String
        Dim vstr_url As String = ""
        For Each Str As String In Request.QueryString.AllKeys
            If Str = "t" Or Str = "r" Or Str = "key" Or Str = "id" Then vstr_url = vstr_url & "&" & Str & "=" & Request.QueryString.Item(Str)
        Next
        If Not vstr_url = "" Then
            Return "?" & vstr_url.Substring(1)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Runs the report's first data source and lists the result's column names as sort and group
    ''' choices. A blank "select" item with value "" is placed first in both lists. The text
    ''' returned by f_str_ejecutarOrigen goes to lbl_mensaje. The lists are filled only when
    ''' dttEjecutado comes back non-empty.
    ''' </summary>
    Private Sub s_enlazarGruposYOrden()
        Dim rep_reporte As New samm_datos.rep_reporte(CInt(Request.QueryString("r")), f_int_usuarioActual)
        Dim dttOrigen As DataTable = samm_datos.rep_origenDato.f_dttrep_origenDatos("id_reporte=" & rep_reporte.a_int_id, , "origenDato,duracion", f_str_empresaActual("rep_origenDato"))
        Dim dttEjecutado As DataTable = Nothing
        If dttOrigen.Rows.Count > 0 Then
            lbl_mensaje.Text = samm_datos.rep_reporte.f_str_ejecutarOrigen(dttEjecutado, dttOrigen.Rows(0)("origendato"), New ArrayList(), dttOrigen.Rows(0)("duracion"))
            If Not dttEjecutado Is Nothing Then
                For Each vdtc_columnas As DataColumn In dttEjecutado.Columns
                    drp_agrupamiento.Items.Add(vdtc_columnas.ColumnName)
                    drp_ordenamiento.Items.Add(vdtc_columnas.ColumnName)
                Next
                drp_agrupamiento.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
                drp_ordenamiento.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
            End If
        End If
    End Sub

    Private Function f_str_ordenamiento() As String
        ' "" means no sort, the same value the session getter returns when nothing is stored.
        If Not drp_ordenamiento.SelectedValue Is Nothing AndAlso drp_ordenamiento.SelectedValue <> "" Then
            Return drp_ordenamiento.SelectedValue
        Else
            Return ""
        End If
    End Function

    Private Function f_str_agrupamiento() As String
        If Not drp_agrupamiento.SelectedValue Is Nothing AndAlso drp_agrupamiento.SelectedValue <> "" Then
            Return drp_agrupamiento.SelectedValue
        Else
            Return ""
        End If
    End Function

    Private Sub s_establecerPropiedadesEspeciales()
        ' The user's role decides whether the client or supplier rules below apply. The
        ' authenticated third party id (0 or less when there is none) turns them on.
        Dim bol_esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(CInt(f_str_rolActual), f_str_empresaUsuario)
        Dim bol_esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(CInt(f_str_rolActual), f_str_empresaUsuario)
        Dim int_terceroActivo As Integer = CInt(samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual))
        For Each ddi As DataListItem In grd_filtro.Items
            Dim bus_avanzada As controles_busquedaAvanzada = ddi.FindControl("bus_avanzada")
            Dim bus_multiple As controles_general_busquedaAvanzadaMultiple = ddi.FindControl("bus_multiple")
            If bus_avanzada.Visible Then
                Dim lbl_filtro As Label = ddi.FindControl("lbl_filtro")
                ' A condition with exactly one "=" and a value after it, such as "id_tercero=5",
                ' becomes the control's filter. "id_tercero=" is not used.
                If lbl_filtro.Text.Split("=").Length = 2 And Not lbl_filtro.Text.EndsWith("=") Then
                    bus_avanzada.a_str_filtros = lbl_filtro.Text
                    bus_avanzada.a_bol_postBack = True
                End If
                ' This replaces the flag set above. Branch searches always use postback mode, and
                ' other searches use it only when the row's condition is "1=1".
                If bus_avanzada.a_str_tabla = "ter_sucursal" Then
                    bus_avanzada.a_bol_postBack = True
                Else
                    bus_avanzada.a_bol_postBack = lbl_filtro.Text = "1=1"
                End If
                Dim postB = bus_avanzada.a_bol_postBack
                ' User searches show both the name and user columns.
                If bus_avanzada.a_str_tabla = "seg_usuario" Then
                    bus_avanzada.a_str_campo = "nombre,usuario"
                    bus_avanzada.s_enlazar()
                End If
                ' For clients, the client search becomes required when a third party is
                ' authenticated. Branch searches are limited by f_str_filtroSucursal, which is
                ' given the company only when ter_sucursal is a multi-company table.
                If bol_esCliente Then
                    If bus_avanzada.a_str_tabla = "ter_tercero" And int_terceroActivo > 0 Then
                        bus_avanzada.a_bln_obligatorio = True
                        bus_avanzada.s_enlazar()
                    End If
                    If bus_avanzada.a_str_tabla = "ter_sucursal" Then
                        bus_avanzada.a_str_filtroTemporal = samcore.FabricaUsuario.f_obtenerUsuario.f_str_filtroSucursal("id", f_bln_esCliente, f_int_usuarioActual, IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual, ""), f_int_clienteAutenticado)
                        bus_avanzada.s_enlazar()
                    End If
                Else
                    ' For suppliers with an authenticated third party, the client search is not
                    ' required.
                    If bol_esProveedor AndAlso bus_avanzada.a_str_tabla = "ter_tercero" And int_terceroActivo > 0 Then
                        bus_avanzada.a_bln_obligatorio = False
                        bus_avanzada.s_enlazar()
                    End If
                    If bus_avanzada.a_str_tabla = "ter_sucursal" Then
                        bus_avanzada.a_str_filtroTemporal = samcore.FabricaUsuario.f_obtenerUsuario.f_str_filtroSucursal("id", f_bln_esCliente, f_int_usuarioActual, IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), f_str_empresaActual, ""), f_int_clienteAutenticado)
                        bus_avanzada.s_enlazar()
                    End If
                End If
                Dim lbl_valor As Label = ddi.FindControl("lbl_valor")
                ' A numeric lbl_valor presets the selection. Other text, including an empty label,
                ' is ignored.
                If IsNumeric(lbl_valor.Text) Then
                    bus_avanzada.ValorSeleccionado = lbl_valor.Text
                End If
            End If
            If bus_multiple.Visible Then
                bus_multiple.a_bol_postBack = True
                Dim lbl_filtro As Label = ddi.FindControl("lbl_filtro")
                If lbl_filtro.Text.Split("=").Length = 2 And Not lbl_filtro.Text.EndsWith("=") Then
                    bus_multiple.a_str_filtros = lbl_filtro.Text

                End If
                ' This overwrites the True set above, so postback mode stays on only for "1=1"
                ' rows.
                bus_multiple.a_bol_postBack = lbl_filtro.Text = "1=1"
                Dim postB = bus_multiple.a_bol_postBack
                If bus_multiple.a_str_tabla = "seg_usuario" Then
                    bus_multiple.a_str_campo = "nombre,usuario"
                    bus_multiple.s_enlazar()
                End If
                If bol_esCliente Then
                    If bus_multiple.a_str_tabla = "ter_tercero" And int_terceroActivo > 0 Then
                        bus_multiple.a_bln_obligatorio = False
                        bus_multiple.s_enlazar()
                    End If

                Else
                    If bol_esProveedor AndAlso bus_multiple.a_str_tabla = "ter_tercero" And int_terceroActivo > 0 Then
                        bus_multiple.a_bln_obligatorio = False
                        bus_multiple.s_enlazar()
                    End If


                End If
                Dim lbl_valor As Label = ddi.FindControl("lbl_valor")
                If IsNumeric(lbl_valor.Text) Then
                    bus_multiple.ValorSeleccionado = lbl_valor.Text
                End If
            End If
            Dim txtNumero As TextBox = ddi.FindControl("txt_numero")
            Dim numFil As TextBox = ddi.FindControl("txt_numero_bus")
            ' Number boxes filter keystrokes in the browser through pulsaNumero. It receives the
            ' current culture's currency decimal separator, for example "," or ".".
            txtNumero.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
            numFil.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the chart-type list for the report's template type. Types 1 and 2 offer columns,
    ''' pie and lines, and every other type offers columns only.
    ''' </summary>
    Private Sub s_actualizarDrop(p_int_idReporte As Integer)

        drpTipoGrafico.Items.Clear()
        Dim vint_tipoPlantilla = RFI.f_int_tipoPlantilla(p_int_idReporte, f_str_empresaActual("rep_reporte"))

        If vint_tipoPlantilla = 1 Or vint_tipoPlantilla = 2 Then
            drpTipoGrafico.Items.Add(New ListItem(Resources.res_controles.rep_columnas, "columnas"))
            drpTipoGrafico.Items.Add(New ListItem(Resources.res_controles.pie, "pie"))
            drpTipoGrafico.Items.Add(New ListItem(Resources.res_controles.lineas, "lineas"))
        Else
            drpTipoGrafico.Items.Add(New ListItem(Resources.res_controles.rep_columnas, "columnas"))
        End If


        ' definir el tipo gráfico
        If Not Request.QueryString("p") = "" Then
            ' "p" carries the chart type followed by one template digit, so "pie1" selects "pie".
            drpTipoGrafico.SelectedValue = Request.QueryString("p").Substring(0, Request.QueryString("p").Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' Returns the report page name as a relative path. It uses the segment after the first "/" of
    ''' the reportePredeterminado setting, for example "~/rep_x.aspx" gives "rep_x.aspx". Without
    ''' the setting it returns "rep_indicador.aspx".
    ''' </summary>
    Private Function getIndicadorPage() As String
        Dim vstr_rutaConfig = ConfigurationManager.AppSettings("reportePredeterminado")
        If String.IsNullOrEmpty(vstr_rutaConfig) Then
            vstr_rutaConfig = "rep_indicador.aspx"
        Else
            vstr_rutaConfig = vstr_rutaConfig.Split("/")(1)
        End If
        Return vstr_rutaConfig
    End Function


End Class
End Namespace
