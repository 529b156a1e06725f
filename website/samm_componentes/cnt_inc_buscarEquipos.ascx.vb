' Lets the user search equipment through a set of lookup filters and add the checked rows to the
' record identified by a_int_idRegistro, within a contract visit detail. On the first bind,
' s_enlazar runs one-time setup: it binds every lookup, sets fixed filters, loads labels from
' resource files and preselects the contract's third party. A ViewState flag keeps that setup from
' running again, while every bind reloads the grid and the count of added equipment. The grid is
' filled through one of two WHERE-clause builders, chosen by chb_reporte, and each row gets a
' computed garantia flag that the rbl radio list filters on. Adding, searching, paging and
' page-size changes all end by rebuilding the grid.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_cnt_inc_buscarEquipos
    Inherits samm_componentes.Componente
    ''' <summary>
    ''' Visit detail for a_int_idRegistro. It is rebuilt in s_enlazar and again in each filter
    ''' builder, because page fields are not kept across postbacks.
    ''' </summary>
    Dim m_obj_detalle As samm_datos.cnt_contratoDetalleVisita
    ''' <summary>
    ''' Raised by the back button with a CommandEventArgs whose argument is a_int_idRegistro, so a
    ''' handler must cast e to read the record id.
    ''' </summary>
    Public Event atras As EventHandler

    ''' <summary>
    ''' Contract id kept in ViewState so it survives postbacks. It is set once, on the first bind,
    ''' from the visit detail, and both filter builders use it. Before it is set, it reads as
    ''' Nothing, which converts to 0.
    ''' </summary>
    Public Property a_int_idContrato() As Integer
        Get
            Return Me.ViewState("a_int_idContrato")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idContrato") = value
        End Set
    End Property


    ''' <summary>
    ''' Becomes True at the end of the first s_enlazar. Until then the ViewState entry is Nothing,
    ''' which converts to False, so the setup branch runs.
    ''' </summary>
    Public Property a_bol_segundaVez() As Boolean
        Get
            Return Me.ViewState("a_bol_primeraVez")
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bol_primeraVez") = value
        End Set
    End Property

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' Must be created before the setup branch, because s_inicializarControles reads its
        ' contract id to build the date filter for bus_contrato.
        m_obj_detalle = New samm_datos.cnt_contratoDetalleVisita(Me.a_int_idRegistro, website.samm_web.web.f_int_usuarioActual)

        If Not a_bol_segundaVez Then

            ' Inicializar los controles
            s_inicializarControles()
            ' id de contrato por obtener
            Me.a_int_idContrato = Me.m_obj_detalle.a_int_id_contrato
            Dim l_obj_contrato As New samm_datos.cnt_contrato(Me.a_int_idContrato, website.samm_web.web.f_int_usuarioActual)

            ' Preselects the contract's third party and then narrows the branch lookup to it, so
            ' the first grid load already shows only that party's equipment.
            Me.bus_tercero.ValorSeleccionado = l_obj_contrato.a_int_id_tercero
            Me.s_seleccionarTercero()
        End If
        ' se carga la grilla
        s_cargarGrilla()
        s_cargarEquiposContrato()
        ' Set last, so an exception earlier in the first bind leaves the flag False and setup runs
        ' again on the next bind.
        Me.a_bol_segundaVez = True
    End Sub

    Private Sub s_inicializarControles()
        bus_tercero.s_enlazar()
        bus_sucursal.s_enlazar()
        bus_familia.s_enlazar()
        bus_zona.s_enlazar()
        bus_catalogo.s_enlazar()
        bus_version.s_enlazar()
        bus_estadoEquipo.s_enlazar()
        ' Only third parties flagged as suppliers can be chosen as the service provider.
        Me.bus_tercero_servicio.a_str_filtros = "esProveedor=1"
        bus_tercero_servicio.s_enlazar()
        ' The buyer lookup offers only third parties that appear as the buyer on some active
        ' equipment with a buyer id above 0.
        bus_comprador.a_str_filtros = "id in (select id_tercero_comprador from equ_equipo where id_tercero_comprador>0 and active=1)"
        bus_comprador.s_enlazar()
        bus_centroCosto.s_enlazar()
        ' The contract is loaded with -1 as the second argument only to read its dates.
        ' bus_contrato then lists only contracts that end before this one starts or start after it
        ' ends. Example: if this contract runs from day 10 to day 40, a contract running from day
        ' 1 to day 5 is listed, and one running from day 30 to day 60 is not.
        Dim l_obj_contrato As New cnt_contrato(Me.m_obj_detalle.a_int_id_contrato, -1)
        bus_contrato.a_str_filtroTemporal = "fechaFin_ff< " + samm_datos.Quavavan.f_str_fechaBD_hora(l_obj_contrato.a_dat_fechaInicio_ff) + " or fechaInicio_ff > " + samm_datos.Quavavan.f_str_fechaBD_hora(l_obj_contrato.a_dat_fechaFin_ff)
        l_obj_contrato = Nothing
        bus_contrato.s_enlazar()

        ' Labels
        lbl_contrato.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_contrato")
        lbl_equipo.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo")
        lbl_familia.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_familia_familia")
        lbl_garantia.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial")
        lbl_id_estadoEquipo.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_estadoequipo")
        lbl_modelo.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_catalogo_equipo")
        lbl_serial.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial")
        lbl_sucursal.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_tercero.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")
        lbl_version.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_versionequipo_versionequipo")
        lbl_zona.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona")
        lbl_comprador.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_comprador_comprador")
        lbl_centroCosto.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_centrocosto_centrocosto")
        lbl_id_tercero_servicio.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_id_tercero_servicio")
        Panel1.GroupingText = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "buscador")
        lbl_reporte.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_rutina")
        chb_reporte.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_rutina_matto")
        ' columnas de las grillas
        For Each l_dtc_columna As DataControlField In Me.grd_equipo.Columns
            If l_dtc_columna.HeaderText.Contains(",") Then
                l_dtc_columna.HeaderText = website.samm_web.web.f_str_textoDesdeArchivoRecurso(l_dtc_columna.HeaderText.Split(",")(0), l_dtc_columna.HeaderText.Split(",")(1))

            End If
        Next
        ' Applies the same "file,key" translation to the radio items that pick the warranty filter
        ' in s_cargarGrilla.
        For Each l_lts_items As ListItem In Me.rbl.Items
            If l_lts_items.Text.Contains(",") Then
                l_lts_items.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso(l_lts_items.Text.Split(",")(0), l_lts_items.Text.Split(",")(1))

            End If
        Next
    End Sub

    Private Sub s_cargarEquiposContrato()
        ' Counts the equipment already added to the record through afiliacion and shows the number
        ' after a localized label. It runs on every bind and after each add.
        Dim l_obj_afiliacion As New afiliacion(Me.a_int_idRegistro)
        ' Cargar el numero de equipos seleccionados
        Me.lbl_numEquipos.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "numEquiposAfiliacion") & ": " & CStr(l_obj_afiliacion.f_int_numequipos())
    End Sub

    Protected Sub bus_tercero_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero.seleccionar
        s_seleccionarTercero()
    End Sub

    ''' <summary>
    ''' A third party above 0 restricts the branch lookup to that party's branches. Otherwise the
    ''' temporary filter is cleared and all branches show again. Called from s_enlazar and from the
    ''' lookup's own selection event.
    ''' </summary>
    Public Sub s_seleccionarTercero() ' Filtra las sucursales del tercero seleccionado
        If Me.bus_tercero.ValorSeleccionado > 0 Then
            Me.bus_sucursal.a_str_filtroTemporal = "id_tercero=" & CStr(Me.bus_tercero.ValorSeleccionado)
            Me.bus_sucursal.s_enlazar()

        Else
            Me.bus_sucursal.a_str_filtroTemporal = ""
            Me.bus_sucursal.s_enlazar()
        End If
    End Sub

    Protected Sub bus_familia_seleccionar(sender As Object, e As EventArgs) Handles bus_familia.seleccionar
        ' The family value is comma-separated id text, and the > "" test is true for any non-empty
        ' string. The ids go through f_str_listaIds, so non-numeric parts are dropped before they
        ' reach the catalog filter.
        If Me.bus_familia.ValorSeleccionado > "" Then
            Me.bus_catalogo.a_str_filtroTemporal = "cat_catalogo_equipo_id_familia in (" + f_str_listaIds(Me.bus_familia.ValorSeleccionado) + ")"
            Me.bus_catalogo.s_enlazar()

        Else
            Me.bus_catalogo.a_str_filtroTemporal = ""
            Me.bus_catalogo.s_enlazar()
        End If
    End Sub

    Protected Sub bus_catalogo_seleccionar(sender As Object, e As EventArgs) Handles bus_catalogo.seleccionar
        ' Same narrowing one level down: the catalogs selected limit the version lookup, and an
        ' empty selection resets it.
        If Me.bus_catalogo.ValorSeleccionado > "" Then
            Me.bus_version.a_str_filtroTemporal = "[id_catalogo.equipo]in (" + f_str_listaIds(Me.bus_catalogo.ValorSeleccionado) + ")"
            Me.bus_version.s_enlazar()

        Else
            Me.bus_version.a_str_filtroTemporal = ""
            Me.bus_version.s_enlazar()
        End If
    End Sub

    Protected Sub bti_buscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_buscar.Click

        ' The search button only reloads the grid; the filters are read from the lookups as they
        ' stand at that moment.
        s_cargarGrilla()

    End Sub

    ' Convierte una lista de ids separados por coma en una lista numerica para una clausula IN
    Private Shared Function f_str_listaIds(ByVal p_str_valores As String) As String
        ' Example: " 12, x,7 " gives "12,7". A value with no numeric part, such as "abc", gives
        ' "NULL", so the clause becomes IN (NULL) and matches no row instead of being an empty IN
        ' list.
        Dim l_lst_ids As New List(Of String)
        For Each l_str_valor As String In p_str_valores.Split(","c)
            Dim l_lng_id As Long
            If Long.TryParse(l_str_valor.Trim(), l_lng_id) Then
                ' Rewritten with the invariant culture so the digits placed into SQL do not depend
                ' on the server culture.
                l_lst_ids.Add(l_lng_id.ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        If l_lst_ids.Count = 0 Then
            Return "NULL"
        End If
        Return String.Join(",", l_lst_ids)
    End Function

    ''' <summary>
    ''' Builds the WHERE text for the plain equipment query, one clause per filled lookup, each led
    ''' by an "and" prefix. The final contract clause is always appended, so the text always has
    ''' more than 4 characters and the Substring(4) at the end only removes the leading prefix.
    ''' </summary>
    Private Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String = ""
        Dim l_obj_contrato As New cnt_contrato(Me.a_int_idContrato, -1)
        m_obj_detalle = New samm_datos.cnt_contratoDetalleVisita(Me.a_int_idRegistro, website.samm_web.web.f_int_usuarioActual)
        ' A company-wide setting under Contratos, later converted with CBool. It must be text that
        ' CBool accepts, such as True, False or a number, or that conversion throws.
        Dim l_str_contratoGeneral As String = Aplicacion.f_str_parametroGeneral(enu_config.Contratos.ToString(), "con", website.samm_web.web.f_str_empresaActual)
        ' In each numeric lookup, a value of 0 or less means that field is not filtered.
        If Me.bus_tercero.ValorSeleccionado > 0 Then
            l_str_filtro += " and id_tercero=" + CStr(Me.bus_tercero.ValorSeleccionado)
        End If
        If Me.bus_comprador.ValorSeleccionado > 0 Then
            l_str_filtro += "and id_tercero_comprador=" + CStr(Me.bus_comprador.ValorSeleccionado)
        End If
        If Me.bus_centroCosto.ValorSeleccionado > 0 Then
            l_str_filtro += "and id_centroCosto =" + CStr(Me.bus_centroCosto.ValorSeleccionado)
        End If
        ' If the branch has a recursive code, every equipment whose branch code starts with it
        ' matches, which takes in the branches beneath it. Otherwise only that branch id matches.
        If Me.bus_sucursal.ValorSeleccionado > 0 Then
            Dim l_obj_sucursal As New ter_sucursal(Me.bus_sucursal.ValorSeleccionado, -1)

            If l_obj_sucursal.a_str_codigorecursiva = "" Then
                l_str_filtro += " and id_sucursal=" + CStr(Me.bus_sucursal.ValorSeleccionado)
            Else
                l_str_filtro += " and  [ter_sucursal_codigorecursiva] like '" + l_obj_sucursal.a_str_codigorecursiva + "%'"
            End If

        End If

        If Me.bus_zona.ValorSeleccionado > 0 Then
            ' Matches the chosen zone and every zone whose code starts with its code. Example: a
            ' zone with code 01 also matches zones 0103 and 0107.
            l_str_filtro += " and ( [id_zona] =" + CStr(Me.bus_zona.ValorSeleccionado) + " or [id_zona] in ( select id from gen_zona where  zona_codigo like (select top 1 zona_codigo from gen_zona where id=" + CStr(Me.bus_zona.ValorSeleccionado) + "  ) +'%' ))"
        End If
        If Me.bus_familia.ValorSeleccionado <> "" Then
            l_str_filtro += " and [cat_catalogo_equipo_id_familia] in (" + f_str_listaIds(Me.bus_familia.ValorSeleccionado) + ")"
        End If
        If Me.bus_catalogo.ValorSeleccionado <> "" Then
            l_str_filtro += " and [id_catalogo.equipo] IN (" + f_str_listaIds(CStr(Me.bus_catalogo.ValorSeleccionado)) + ")"
        End If
        If Me.bus_version.ValorSeleccionado > 0 Then
            l_str_filtro += " and id_versionEquipo=" + CStr(Me.bus_version.ValorSeleccionado)
        End If
        If Me.bus_estadoEquipo.ValorSeleccionado > 0 Then
            l_str_filtro += " and id_estadoEquipo=" + CStr(Me.bus_estadoEquipo.ValorSeleccionado)
        End If
        If Me.txt_equipo.Text <> "" Then
            ' Free text is matched as a substring anywhere in the name. Single quotes are doubled
            ' so the text stays inside the SQL string literal.
            l_str_filtro += " and equipo like '%" + CStr(Me.txt_equipo.Text).Replace("'", "''") + "%'"
        End If
        If Me.txt_serial.Text <> "" Then
            l_str_filtro += " and equipo_serial like '%" + CStr(Me.txt_serial.Text).Replace("'", "''") + "%'"
        End If
        If Me.bus_tercero_servicio.ValorSeleccionado > 0 Then
            l_str_filtro += " and id_tercero_servicio=" + CStr(Me.bus_tercero_servicio.ValorSeleccionado)
        End If
        If Me.bus_contrato.ValorSeleccionado > 0 Then
            ' Keeps only equipment actively linked to the contract chosen in bus_contrato.
            l_str_filtro += "and  id in (select id_equipo from cnt_contratoEquipo where active=1 and id_contrato=" + CStr(Me.bus_contrato.ValorSeleccionado) + ") "
        End If
        If Not CBool(l_str_contratoGeneral) Then
            ' The inner list holds contracts whose period does not overlap this one, so the ids
            ' outside it are the overlapping contracts, this one included. When the setting is
            ' False, equipment actively tied to any of those is excluded. When it is True, only
            ' equipment already in this contract is excluded.
            l_str_filtro += " and id not in (select id_equipo from cnt_contratoEquipo where active=1 and id_contrato not in ( select id from cnt_contrato where fechaFin_ff <= " + samm_datos.Quavavan.f_str_fechaBD(l_obj_contrato.a_dat_fechaInicio_ff) + " or fechaInicio_ff >= " + samm_datos.Quavavan.f_str_fechaBD(l_obj_contrato.a_dat_fechaFin_ff) + ")) "
        Else
            l_str_filtro += " and id not in (select id_equipo from cnt_contratoEquipo where active=1 and id_contrato in (" + CStr(Me.a_int_idContrato) + ") )"

        End If

        Return l_str_filtro.Substring(4)
    End Function

    ''' <summary>
    ''' Same clauses as f_str_obtenerFiltro, qualified with the EQ alias for the report query. A
    ''' change to one builder needs the matching change in the other, or the two grid modes return
    ''' different rows.
    ''' </summary>
    Private Function f_str_obtenerFiltro_reporte() As String
        Dim l_str_filtro As String = ""
        Dim l_obj_contrato As New cnt_contrato(Me.a_int_idContrato, -1)
        m_obj_detalle = New samm_datos.cnt_contratoDetalleVisita(Me.a_int_idRegistro, website.samm_web.web.f_int_usuarioActual)
        Dim l_str_contratoGeneral As String = Aplicacion.f_str_parametroGeneral(enu_config.Contratos.ToString(), "con", website.samm_web.web.f_str_empresaActual)
        If Me.bus_tercero.ValorSeleccionado > 0 Then
            l_str_filtro += " and EQ.id_tercero=" + CStr(Me.bus_tercero.ValorSeleccionado)
        End If
        If Me.bus_comprador.ValorSeleccionado > 0 Then
            l_str_filtro += "and EQ.id_tercero_comprador=" + CStr(Me.bus_comprador.ValorSeleccionado)
        End If
        If Me.bus_centroCosto.ValorSeleccionado > 0 Then
            l_str_filtro += "and EQ.id_centroCosto = " + CStr(Me.bus_centroCosto.ValorSeleccionado)
        End If
        If Me.bus_sucursal.ValorSeleccionado > 0 Then
            Dim l_obj_sucursal As New ter_sucursal(Me.bus_sucursal.ValorSeleccionado, -1)

            If l_obj_sucursal.a_str_codigorecursiva = "" Then
                l_str_filtro += " and EQ.id_sucursal=" + CStr(Me.bus_sucursal.ValorSeleccionado)
            Else
                l_str_filtro += " and  EQ.[ter_sucursal_codigorecursiva] like '" + l_obj_sucursal.a_str_codigorecursiva + "%'"
            End If

        End If

        If Me.bus_zona.ValorSeleccionado > 0 Then
            l_str_filtro += " and ( EQ.[id_zona] =" + CStr(Me.bus_zona.ValorSeleccionado) + " or [id_zona] in ( select id from gen_zona where  zona_codigo like (select top 1 zona_codigo from gen_zona where id=" + CStr(Me.bus_zona.ValorSeleccionado) + "  ) +'%' ))"
        End If
        If Me.bus_familia.ValorSeleccionado <> "" Then
            l_str_filtro += " and EQ.[cat_catalogo_equipo_id_familia] in (" + f_str_listaIds(Me.bus_familia.ValorSeleccionado) + ")"
        End If
        If Me.bus_catalogo.ValorSeleccionado <> "" Then
            l_str_filtro += " and EQ.[id_catalogo.equipo] IN (" + f_str_listaIds(CStr(Me.bus_catalogo.ValorSeleccionado)) + ")"
        End If
        If Me.bus_version.ValorSeleccionado > 0 Then
            l_str_filtro += " and EQ.id_versionEquipo=" + CStr(Me.bus_version.ValorSeleccionado)
        End If
        If Me.bus_estadoEquipo.ValorSeleccionado > 0 Then
            l_str_filtro += " and EQ.id_estadoEquipo=" + CStr(Me.bus_estadoEquipo.ValorSeleccionado)
        End If
        If Me.txt_equipo.Text <> "" Then
            l_str_filtro += " and EQ.equipo like '%" + CStr(Me.txt_equipo.Text).Replace("'", "''") + "%'"
        End If
        If Me.txt_serial.Text <> "" Then
            l_str_filtro += " and EQ.equipo_serial like '%" + CStr(Me.txt_serial.Text).Replace("'", "''") + "%'"
        End If
        If Me.bus_tercero_servicio.ValorSeleccionado > 0 Then
            l_str_filtro += " and EQ.id_tercero_servicio=" + CStr(Me.bus_tercero_servicio.ValorSeleccionado)
        End If
        If Me.bus_contrato.ValorSeleccionado > 0 Then
            l_str_filtro += "and  EQ.id in (select id_equipo from cnt_contratoEquipo where active=1 and id_contrato=" + CStr(Me.bus_contrato.ValorSeleccionado) + ") "
        End If
        If Not CBool(l_str_contratoGeneral) Then
            l_str_filtro += " and EQ.id not in (select id_equipo from cnt_contratoEquipo where active=1 and id_contrato not in ( select id from cnt_contrato where fechaFin_ff <= " + samm_datos.Quavavan.f_str_fechaBD(l_obj_contrato.a_dat_fechaInicio_ff) + " or fechaInicio_ff >= " + samm_datos.Quavavan.f_str_fechaBD(l_obj_contrato.a_dat_fechaFin_ff) + ")) "
        Else
            l_str_filtro += " and EQ.id not in (select id_equipo from cnt_contratoEquipo where active=1 and id_contrato in (" + CStr(Me.a_int_idContrato) + ") )"

        End If

        Return l_str_filtro.Substring(4)
    End Function

    ''' <summary>
    ''' chb_reporte selects the report query, which uses the EQ-qualified filter, an extra active
    ''' condition on CECAT and a distinct column list, or the plain query. Both select the same
    ''' column names, so the grid bindings and the warranty loop below work with either.
    ''' </summary>
    Private Sub s_cargarGrilla()

        Dim l_dtb_datos As DataTable
        If chb_reporte.Checked Then
            l_dtb_datos = equ_equipo.f_dttequ_equipos_reporte(Me.f_str_obtenerFiltro_reporte & "and CECAT.active != 0", "", "distinct EQ.id,EQ.equipo,EQ.equipo_serial as serial,EQ.horometroActual,EQ.[cat_catalogo.equipo_catalogo.equipo] as modelo,EQ.ter_sucursal_sucursal as sucursal,EQ.gen_zona_zona as zona,EQ.cat_versionequipo_versionEquipo as version,EQ.ter_tercero_tercero as tercero,EQ.cat_versionequipo_versionEquipo as version,vencimientoGarantiaDistribuidor_ff,garantiaCancelada,(select familia from gen_familia where id= EQ.[cat_catalogo_equipo_id_familia])as familia,EQ.[cat_catalogo.equipo_manejahorometro] as manejaHorometro,EQ.[cat_catalogo.equipo_Garantiahoras] as horometroVencimiento", website.samm_web.web.f_str_empresaActual("equ_equipo"))
        Else
            l_dtb_datos = equ_equipo.f_dttequ_equipos(Me.f_str_obtenerFiltro, "", "id,equipo,equipo_serial as serial,horometroActual,[cat_catalogo.equipo_catalogo.equipo] as modelo,ter_sucursal_sucursal as sucursal,gen_zona_zona as zona,cat_versionequipo_versionEquipo as version,ter_tercero_tercero as tercero,vencimientoGarantiaDistribuidor_ff,garantiaCancelada,(select familia from gen_familia where id=[cat_catalogo_equipo_id_familia])as familia,[cat_catalogo.equipo_manejahorometro] as manejaHorometro,[cat_catalogo.equipo_Garantiahoras] as horometroVencimiento", website.samm_web.web.f_str_empresaActual("equ_equipo"))
        End If

        ' garantia is computed here rather than selected. It is added with a default of False,
        ' then set for each row from the distributor warranty date, the hour-meter flag, the
        ' current hours, the warranty hours and the cancelled value.
        Dim l_dtc_columna As New DataColumn("garantia", GetType(Boolean))
        l_dtc_columna.DefaultValue = False
        l_dtb_datos.Columns.Add(l_dtc_columna)
        For Each l_dtr_datos As DataRow In l_dtb_datos.Rows
            ' DBNull values are replaced before conversion: a missing date becomes Nothing (the
            ' default date after CDate), missing flags become False, missing hours become 0 and a
            ' missing cancelled value becomes an empty string.
            l_dtr_datos.Item("garantia") = Equipo.f_bln_enGarantiaDistribuidor(CDate(IIf(l_dtr_datos.Item("vencimientoGarantiaDistribuidor_ff").GetType.ToString = "System.DBNull", Nothing, l_dtr_datos.Item("vencimientoGarantiaDistribuidor_ff"))),
                                                                               CBool(IIf(l_dtr_datos.Item("manejahorometro").GetType.ToString = "System.DBNull", False, l_dtr_datos.Item("manejahorometro"))),
                                                                               CDbl(IIf(l_dtr_datos.Item("horometroactual").GetType.ToString = "System.DBNull", 0, l_dtr_datos.Item("horometroactual"))),
                                                                               CDbl(IIf(l_dtr_datos.Item("horometroVencimiento").GetType.ToString = "System.DBNull", 0, l_dtr_datos.Item("horometroVencimiento"))),
                                                                               CStr(IIf(l_dtr_datos.Item("garantiacancelada").GetType.ToString = "System.DBNull", "", l_dtr_datos.Item("garantiacancelada"))))

        Next

        Dim l_dtv_datos As New DataView(l_dtb_datos, "", "", DataViewRowState.CurrentRows)
        ' The concatenation produces "garantia=False" or "garantia=True". "s" keeps rows not under
        ' warranty, "g" keeps rows under warranty, and any other value leaves all rows.
        If Me.rbl.SelectedValue = "s" Then
            l_dtv_datos.RowFilter = "garantia=" & False
        ElseIf Me.rbl.SelectedValue = "g" Then
            l_dtv_datos.RowFilter = "garantia=" & True
        End If
        ' ToTable copies only the rows that pass the filter, so the grid's paging and row count
        ' reflect the warranty choice.
        Me.grd_equipo.DataSource = l_dtv_datos.ToTable
        Me.grd_equipo.DataBind()

        Me.pnl_grilla.GroupingText = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "resultadosBusqueda")

        'SE agrego la función Onclick a la clase en javascript
        If Me.grd_equipo.Rows.Count > 0 Then
            ' The header checkbox passes the grid's client id and the row count of the current
            ' page to the client function. It is then unchecked so a fresh result never starts out
            ' all checked.
            DirectCast(Me.grd_equipo.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," + grd_equipo.ClientID + "," + CStr(Me.grd_equipo.Rows.Count) + ");"
            DirectCast(Me.grd_equipo.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False

        End If
    End Sub

    Protected Sub bti_agregar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_agregar.Click
        ' The id of each checked row is read from its lbl_id label and added to the record through
        ' afiliacion, then the count and grid are refreshed. GridView.Rows holds only the current
        ' page, so checks on other pages are not seen.
        Dim l_obj_afiliacion As New afiliacion(Me.a_int_idRegistro)
        Dim l_lbl_id As Label
        ' recorrer todos los checkbox de la rejilla para buscar cuales resultaron seleccionados
        For Each l_row_equipo As GridViewRow In Me.grd_equipo.Rows
            If DirectCast(l_row_equipo.FindControl("chb_seleccionar"), CheckBox).Checked Then
                ' Obtener el ID del equipo a agregar
                l_lbl_id = DirectCast(l_row_equipo.FindControl("lbl_id"), Label)
                l_obj_afiliacion.s_agregarEquipo(CInt(l_lbl_id.Text))
            End If
        Next
        s_cargarEquiposContrato()
        s_cargarGrilla()

    End Sub

    Protected Sub bti_siguiente_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_siguiente.Click
        ' Signals the host through the base OnAceptar with the command name "buscar" and the
        ' record id as its argument.
        MyBase.OnAceptar(Me, New Web.UI.WebControls.CommandEventArgs("buscar", Me.a_int_idRegistro))
    End Sub

    Protected Sub grd_equipo_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_equipo.PageIndexChanging
        ' PageIndex must be set before the reload, because s_cargarGrilla rebinds and the grid
        ' renders the page stored there.
        Me.grd_equipo.PageIndex = e.NewPageIndex
        s_cargarGrilla()
    End Sub


    Protected Sub bti_atras_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_atras.Click
        RaiseEvent atras(Me, New Web.UI.WebControls.CommandEventArgs("atras", Me.a_int_idRegistro))
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Clears the samm_equiposAfiliacion session entry on the first request only; postbacks
        ' keep whatever it holds.
        If Not IsPostBack Then
            Session("samm_equiposAfiliacion") = Nothing
        End If
    End Sub

    Protected Sub drpNumeroRegistros_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles drpNumeroRegistros.SelectedIndexChanged
        ' The dropdown value must be numeric text for CInt to accept it. The reload makes the new
        ' page size apply at once.
        Me.grd_equipo.PageSize = CInt(Me.drpNumeroRegistros.SelectedValue)
        Me.s_cargarGrilla()
    End Sub
End Class
End Namespace
