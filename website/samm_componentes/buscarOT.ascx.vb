' Lets the user filter work orders by state, service type, client, branch, equipment, contract,
' date range, zone, department, supplier and assigned user, then lists the matches in a paged grid
' where orders can be checked. The checked order ids are kept in ViewState as one comma-separated
' string. The accept, paging and page-size handlers each fold the current page's checkboxes into
' that string before rebinding, and s_enlazarSeleccionados re-checks the stored ids after every
' bind. The states offered and searched are limited to the rows returned by
' f_dtt_estadosDisponiblesParaCerrar for the current user. The Next button syncs the selection
' once more and raises seleccionar with the id list.
Imports capadatos
Imports website.samm_web.web
Imports samm_logica
Imports System.Data
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Class controles_doc_buscarOT
    Inherits Componente

    ''' <summary>
    ''' Comma-separated ids of the chosen orders, with no separator at either end, e.g. "3,12,5".
    ''' Kept in ViewState so it lasts across postbacks, and it is Nothing until first set.
    ''' </summary>
    Private Property m_str_idOts() As String
        Get
            Return ViewState("m_str_idOts")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_idOts") = value
        End Set
    End Property

#Region "Propiedades"
    ''' <summary>
    ''' Raised only by s_siguienteTab with a CommandEventArgs named "siguiente" whose argument is
    ''' the id list, so handlers must cast e to read the ids.
    ''' </summary>
    Public Event seleccionar As EventHandler

#End Region

#Region "Eventos s_enlazar"

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' Set-up runs only on the first load, and postbacks keep the pickers, grid and ViewState
        ' as they are. The list is reset after the first bind, so no row starts checked.
        If Not IsPostBack Then
            s_inicializarControles()
            s_efectuarFiltroenTabla()
            m_str_idOts = ""
        End If

    End Sub
#End Region

#Region "Eventos s_inicializar"
    Private Sub s_inicializarControles()
        Me.lbl_id_tipoServicio.Text = Resources.res_metadata.doc_documento_ot_id_tiposervicio
        Me.lbl_id_equipo.Text = Resources.res_metadata.doc_documento_ot_id_equipo
        Me.lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_ot_id_sucursal
        Me.lbl_id_contrato.Text = Resources.res_metadata.doc_documento_ot_id_contrato
        Me.lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        Me.lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        Me.lbl_estados.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
        Me.Lbl_subOT.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_ot")
        Me.lbl_zona.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona")
        Me.lbl_fecha_fh_busA.Text = Resources.res_controles.a
        Me.lbl_proveedor.Text = Aplicacion.f_str_textoRecurso("res_metadata", "doc_documento_id_tercero_proveedor")
        Me.lbl_proveedor.Text = Aplicacion.f_str_textoRecurso("res_metadata", "doc_documento_id_tercero_proveedor")
        bus_sucursal.CssClass = "_bus"
        Me.lbl_departamento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_departamentosolicitud")
        bus_departamento.s_enlazar()
        ' Sub-types are limited to document type 2, the same type used when looking up the "CER"
        ' state in f_str_filtroEstados.
        Bus_subOT.a_str_filtros = "id_tipoDocumento=" & 2
        Me.lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        Me.chb_seleccionarTODO.Text = f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
        ' The state picker gets the same state filter that f_str_filtro applies, so a state chosen
        ' here stays inside the searchable set.
        bus_estados.a_str_filtros = f_str_filtroEstados()
        bus_zona.a_bol_recursivoTodoelArbol = True
        bus_estados.s_enlazar()
        bus_proveedor.s_enlazar()
        Me.lbl_usuarioAsignado.Text = Resources.res_metadata.gas_gasto_id_usuario_solicitante
        ' Each filter is assigned before the matching s_enlazar call, so the first load of that
        ' picker already applies it.
        Me.bus_usuarioAsignado.a_str_filtros = "habilitado=1"
        Me.bus_usuarioAsignado.s_enlazar()
    End Sub

    Private Function f_str_filtroEstados() As String
        Dim dtt_estadosdisponibles As DataTable
        Dim str_filtro As String
        ' Looks up the id of state code "CER" for document type 2 in the current company, then
        ' passes it with the current user and company to f_dtt_estadosDisponiblesParaCerrar. The
        ' id of each returned row goes into the filter.
        dtt_estadosdisponibles = samm_logica.Documento.f_dtt_estadosDisponiblesParaCerrar(samm_logica.Documento.f_int_estadoDocumento("CER", 2, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento")), samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"))
        If dtt_estadosdisponibles.Rows.Count > 0 Then
            ' Example: rows with ids 4 and 7 give "id in (4,7)". f_str_filtro depends on this
            ' exact six-character "id in " prefix.
            str_filtro = "id in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt_estadosdisponibles, "id", ",") & ")"
        Else
            ' An empty result becomes "", which f_str_filtro turns into a condition that matches
            ' no order.
            str_filtro = ""
        End If

        Return str_filtro
    End Function

#End Region

#Region "Eventos Controles"

    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tercero_cliente.seleccionar
        s_terceroCliente()
    End Sub

    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        s_seleccionarSucursal()
    End Sub

    ''' <summary>
    ''' Saves the current page's checks before re-running the search, because rebinding replaces the
    ''' checkboxes.
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_actualizarOtsSeleccionadas()
        s_efectuarFiltroenTabla()
    End Sub

    Protected Sub bti_siguiente_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_siguiente.Click
        s_siguienteTab()
    End Sub
#End Region

#Region "Métodos"

    Private Sub s_terceroCliente()
        Dim ter_tercerocliente As New capadatos.samm_datos.ter_tercero(Me.bus_tercero_cliente.ValorSeleccionado, -1)

        If (Me.bus_tercero_cliente.ValorSeleccionado > 0) Then
            ' Restricts the branch and equipment pickers to the chosen client. Both temporary
            ' filters are cleared again when no client is chosen.
            Me.bus_sucursal.a_str_filtroTemporal = "id_tercero=" & Me.bus_tercero_cliente.ValorSeleccionado
            Me.bus_equipo.a_str_filtroTemporal = "id_tercero=" & Me.bus_tercero_cliente.ValorSeleccionado

            Dim dtt_sucursales As DataTable
            dtt_sucursales = samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & Me.bus_tercero_cliente.ValorSeleccionado, "", "id", f_str_empresaActual("ter_tercero"))

            ' A client with exactly one branch gets that branch preselected. With zero or several
            ' branches the current branch choice is left untouched.
            If dtt_sucursales.Rows.Count = 1 Then
                Me.bus_sucursal.ValorSeleccionado = dtt_sucursales.Rows(0)("id")
            End If
        Else
            Me.bus_sucursal.a_str_filtroTemporal = ""
            Me.bus_equipo.a_str_filtroTemporal = ""
        End If

        ' Both pickers are rebound in every case, so their lists reflect the filter just set or
        ' cleared.
        Me.bus_sucursal.s_enlazar()
        Me.bus_equipo.s_enlazar()

    End Sub

    Private Sub s_seleccionarSucursal()

        If Me.bus_tercero_cliente.ValorSeleccionado > 0 Then
            ' The branch value is treated as a comma list of ids, and only its numeric parts reach
            ' the IN list. The client condition is added only when a client is chosen.
            Me.bus_equipo.a_str_filtroTemporal = "id_tercero=" & Me.bus_tercero_cliente.ValorSeleccionado & " and id_sucursal in (" & f_str_listaIds(Me.bus_sucursal.ValorSeleccionado) & ")"
        Else
            Me.bus_equipo.a_str_filtroTemporal = "id_sucursal in (" & f_str_listaIds(Me.bus_sucursal.ValorSeleccionado) & ")"
        End If

        Me.bus_equipo.s_enlazar()

    End Sub

    ''' <summary>
    ''' Devuelve la lista de identificadores separados por coma, dejando solo los valores numéricos
    ''' </summary>
    Private Function f_str_listaIds(ByVal p_str_lista As String) As String
        Dim str_resultado As String = ""

        ' Nothing yields an empty list rather than failing on Split.
        If p_str_lista Is Nothing Then
            Return ""
        End If

        ' Example: " 3, x,12" splits into " 3", " x" and "12". Trimming and parsing keep 3 and 12,
        ' which builds ",3,12" and returns "3,12". Input with no numeric piece returns "".
        For Each str_id As String In p_str_lista.Split(","c)
            Dim int_id As Integer
            If Integer.TryParse(str_id.Trim(), int_id) Then
                str_resultado = str_resultado & "," & int_id
            End If
        Next

        If str_resultado = "" Then
            Return ""
        Else
            Return str_resultado.Substring(1)
        End If
    End Function


    ''' <summary>
    ''' The header and row checkboxes exist only after DataBind, so the script hookup and
    ''' re-checking must follow it.
    ''' </summary>
    Private Sub s_efectuarFiltroenTabla()
        Dim dtt_resultados As DataTable
        dtt_resultados = Me.f_dtt_resulados()
        Me.grd_ot.DataSource = dtt_resultados
        Me.grd_ot.DataBind()

        If dtt_resultados.Rows.Count > 0 Then
            ' The header checkbox calls the client script s_checkTodoEquipo with the grid's client
            ' id and the number of rows on the current page. The header row is reached only when
            ' there are results.
            CType(grd_ot.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grd_ot.ClientID & "," & grd_ot.Rows.Count & ");"
        End If

        'marcar documentos previamente seleccionados
        s_enlazarSeleccionados()

    End Sub

    Function f_dtt_resulados() As DataTable
        Dim dtt_documentos As DataTable
        Dim int_registros As Integer

        Dim str_filtro As String
        Dim str_filtroQuienPaga As String
        str_filtro = f_str_filtro()

        str_filtroQuienPaga = f_str_filtroQuienPaga()
        int_registros = 0

        ' The condition string is SQL-style text built from the picker values. The select list
        ' renames long column names to short ones such as prefijo, numero and fecha_fh.
        dtt_documentos = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes(str_filtro & str_filtroQuienPaga, "",
        "id,doc_documento_ot_prefijo as prefijo,doc_documento_ot_documento_numero as numero,doc_documento_ot_fecha_fh as fecha_fh,gen_tipoServicio_tipoServicio as tipoServicio,doc_documento_ot_doc_estadotipodocumento_estadoTipoDocumento as estadoTipoDocumento,ter_sucursal_sucursal as sucursal,cnt_contrato_contrato as contrato,gen_zona_zona as zona,doc_documento_ot_ter_tercero_cliente_tercero as tercero_cliente",
        samm_web.web.f_str_empresaActual("doc_documento"))

        If dtt_documentos.Rows.Count > 0 Then
            ' The count covers every matching order, not only the rows of the current grid page,
            ' and it stays 0 for an empty result.
            int_registros = dtt_documentos.Compute("count(id)", "1=1")
        End If

        lbl_numeroREG.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroresultados") & ":" & int_registros

        Return dtt_documentos
    End Function

    Private Sub s_enlazarSeleccionados()
        ' In VB an empty string compares equal to Nothing, so both an unset list and an empty list
        ' skip the loop.
        If m_str_idOts <> Nothing Then
            Dim chb_seleccionar As CheckBox
            Dim lbl_id As Label

            Dim arr_str_ots As String()

            ' Checks each visible row whose lbl_id text exactly equals a stored id, so "1" never
            ' checks row "12". Rows not in the list keep their bound state.
            For Each GridViewRow As GridViewRow In Me.grd_ot.Rows
                chb_seleccionar = GridViewRow.FindControl("chb_seleccionar")
                lbl_id = GridViewRow.FindControl("lbl_id")
                arr_str_ots = m_str_idOts.Split(",")
                For i As Integer = 0 To arr_str_ots.Length - 1
                    If arr_str_ots(i) = lbl_id.Text Then
                        chb_seleccionar.Checked = True
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns a condition that is true for every row, so appending it leaves the filter unchanged.
    ''' The leading space separates it from the previous condition.
    ''' </summary>
    Private Function f_str_filtroQuienPaga() As String
        Return " and 1=1"
    End Function

    Private Function f_str_filtro() As String

        ' Starting from "1=1" lets every later condition be appended with "and" without tracking
        ' which one comes first.
        Dim str_filtro As String = "1=1"

        'estados
        Dim str_estados As String = f_str_filtroEstados()
        If str_estados <> "" Then
            ' Substring(6) strips "id in " from f_str_filtroEstados, so "id in (4,7)" becomes
            ' "(4,7)".
            str_filtro = str_filtro & " and [doc_documento_ot_id_estadoTipoDocumento] in " & str_estados.Substring(6)
        Else
            ' With no allowed state, the whole search returns no rows.
            str_filtro = str_filtro & " and 1=0"
        End If

        'tipoServicio()
        If Me.bus_tipoServicio.ValorSeleccionado > 0 Then
            ' A picker value of 0 or less means nothing is chosen, and no condition is added.
            str_filtro = str_filtro & " and [id_tipoServicio] =" & Me.bus_tipoServicio.ValorSeleccionado
        End If

        'equipo()
        If Me.bus_equipo.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and [id_equipo] =" & Me.bus_equipo.ValorSeleccionado
        End If

        'SUCURSAL()
        If Me.bus_sucursal.ValorSeleccionado <> "" Then
            ' Only the numeric ids taken from the branch value reach the query.
            str_filtro = str_filtro & " and [id_sucursal] in (" & f_str_listaIds(Me.bus_sucursal.ValorSeleccionado) & ")"
        End If

        'CONTRATO()
        If Me.bus_contrato.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and [id_contrato] =" & Me.bus_contrato.ValorSeleccionado
        End If

        'ESTADOS()
        If bus_estados.ValorSeleccionado > 0 Then
            ' Narrows to one state within the allowed set added above. Both conditions apply, so a
            ' state outside that set yields no rows.
            str_filtro = str_filtro & " and [doc_documento_ot_id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado
        End If

        'FECHA_FH()
        If fec_fecha_fh.Texto <> "" Then
            ' Style 103 reads the text as dd/MM/yyyy, matching the Format call. The time of day is
            ' dropped, so the bound starts at midnight of the chosen day.
            str_filtro = str_filtro & " and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        '' FECHA HASTA()
        If fec_fecha_fh_bus.Texto <> "" Then
            ' The time of day is dropped, so this bound is midnight at the start of the day after
            ' the chosen day, which keeps every order of the chosen day.
            str_filtro = str_filtro & " and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If

        'TERCERO CLIENTE()
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and [doc_documento_ot_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If

        'subOrdendrTrabajo
        If Bus_subOT.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "and [doc_documento_ot_id_subtipoDocumento]= " & Bus_subOT.ValorSeleccionado
        End If

        'departamento
        If bus_departamento.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "and [id_departamentoSolicitud]= " & bus_departamento.ValorSeleccionado
        End If


        'zona
        If bus_zona.ValorSeleccionado > 0 Then
            ' Matches the chosen zone and every zone whose code starts with its code, e.g. code
            ' "01" also matches "0103". Single quotes are doubled so the code cannot close the
            ' literal.
            str_filtro = str_filtro & "and gen_zona_zona_codigo like '" & Replace(New samm_datos.gen_zona(bus_zona.ValorSeleccionado, -1).a_str_zona_codigo, "'", "''") & "%'"
        End If
        'proveedor
        If bus_proveedor.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and [doc_documento_ot_id_tercero_proveedor] =" & bus_proveedor.ValorSeleccionado
        End If

        'UsuarioResponsable
        If bus_usuarioAsignado.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and [doc_documento_ot_id_usuario_asignado] =" & bus_usuarioAsignado.ValorSeleccionado
        End If

        Return str_filtro

    End Function

    Private Function f_str_capturarSucursalesHijas() As String
        Dim str_resultado As String = ""

        ' Joins the id of every row returned for the selected branch into a comma list, and
        ' Substring(1) drops the leading comma.
        For Each dr As DataRow In samm_datos.ter_sucursal.f_dtt_sucursaleshijas(Me.bus_sucursal.ValorSeleccionado, "id").Rows
            str_resultado = str_resultado & "," & dr("id")
        Next

        Return str_resultado.Substring(1)
    End Function
    Protected Sub grd_ot_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_ot.PageIndexChanging
        ' Only the page index changes here. The sync that follows still reads the checkboxes of
        ' the page being left, so the checks made there are kept.
        grd_ot.PageIndex = e.NewPageIndex

        'cargar seleccionados anteriores
        s_actualizarOtsSeleccionadas()

        s_efectuarFiltroenTabla()
    End Sub

    ''' <summary>
    ''' Método que actualiza la variable de sesion de ot seleccionadas para quitar las seleccionadas anteriormente
    ''' </summary>
    ''' <remarks>Llamada solo desde s_actualizarOtsSeleccionadas</remarks>
    Private Sub s_actualizarOtsDesSeleccionadas()
        ' Ids of visible rows that are unchecked, which are candidates for removal from the stored
        ' list.
        Dim str_OtsDesSeleccionadas As String = f_str_OtsSeleccionadas(False)
        Dim str_OtsFiltradas As String = ""

        ' With select-all on, every filtered order counts as chosen, so unchecked rows are not
        ' removed.
        If str_OtsDesSeleccionadas <> "" And Not chb_seleccionarTODO.Checked Then

            Dim arr_idOtsGrid() As String = str_OtsDesSeleccionadas.Split(",")

            ' The four tests find id_ot only as a whole element. For the list "3,12,5", id "12"
            ' matches through the middle test, while id "1" matches none of the four.
            For Each id_ot In arr_idOtsGrid
                Dim bol_encontrado As Boolean = False

                '----buscar coincidencias---

                'al inicio de la cadena seguida de coma, más una coma delante seguida del elemento buscado, 
                'más una coma seguida del elemento buscado también seguido de una coma
                If m_str_idOts = id_ot OrElse m_str_idOts.StartsWith(id_ot & ",") OrElse m_str_idOts.EndsWith("," & id_ot) OrElse m_str_idOts.Contains("," & id_ot & ",") Then
                    bol_encontrado = True
                End If

                If bol_encontrado Then
                    'preparar replace
                    Dim arr_ots() As String = m_str_idOts.Split(",")
                    str_OtsFiltradas = ""
                    'hacer replace
                    For Each ot In arr_ots
                        If id_ot <> ot Then
                            str_OtsFiltradas = str_OtsFiltradas & "," & ot
                        End If
                    Next
                    'actualizar
                    If str_OtsFiltradas <> "" Then
                        m_str_idOts = str_OtsFiltradas.Substring(1)
                    Else
                        m_str_idOts = ""
                    End If

                End If
            Next 'fin for
        End If
    End Sub

    ''' <summary>
    ''' Método que actualiza la variable de sesion de ot seleccionadas para adicionar las nuevas seleccionadas
    ''' </summary>
    Private Sub s_actualizarOtsSeleccionadas()
        ' With select-all on, these are all ids of the current search. Otherwise they are the
        ' checked ids of the visible page.
        Dim str_Otsseleccionadas As String = f_str_OtsSeleccionadas(True)
        Dim arr_id As String() = str_Otsseleccionadas.Split(",")

        ' Only ids not already in the list are appended, so no id is stored twice. The test is the
        ' same whole-element match used for removal.
        For Each id_ot In arr_id
            Dim bol_encontrado As Boolean = False

            '----buscar coincidencias---
            'al inicio de la cadena seguida de coma, más una coma delante seguida del elemento buscado, 
            'más una coma seguida del elemento buscado también seguido de una coma
            If m_str_idOts = id_ot OrElse m_str_idOts.StartsWith(id_ot & ",") OrElse m_str_idOts.EndsWith("," & id_ot) OrElse m_str_idOts.Contains("," & id_ot & ",") Then
                bol_encontrado = True
            End If

            If Not bol_encontrado Then
                'adicionarlo a la sesion
                If m_str_idOts = "" Then
                    m_str_idOts = id_ot
                Else
                    m_str_idOts = m_str_idOts & "," & id_ot
                End If
            End If

        Next

        Dim caracter As Char
        caracter = ","

        ' When nothing is checked, Split returns one empty element, and a non-empty list gets it
        ' appended. For example, "3,5" becomes "3,5," and the trailing comma is trimmed here.
        If m_str_idOts.EndsWith(caracter) Then
            m_str_idOts = m_str_idOts.TrimEnd(caracter)
        End If

        'se hizo esta llamada aqui para desmarcar las que fueron desseleccionadas
        s_actualizarOtsDesSeleccionadas()

    End Sub

    ''' <summary>
    ''' Método que captura datos de las ots seleccionadas en la tabla y los manda para la sesión
    ''' </summary>
    Private Sub s_siguienteTab()

        ' Syncs the current page's checks first, so the event carries the latest selection.
        s_actualizarOtsSeleccionadas()

        ' The id list travels as the CommandArgument and is "" when nothing was chosen.
        RaiseEvent seleccionar(Me, New CommandEventArgs("siguiente", m_str_idOts))
    End Sub

    Private Function f_str_OtsSeleccionadas(ByVal p_bol_seleccionadas As Boolean) As String
        Dim str_documentosSeleccionados As String = ""
        Dim chb_seleccionar As CheckBox
        Dim lbl_id As Label

        ' Select-all applies only when collecting checked ids. It re-runs the full query so orders
        ' on other grid pages are included, which also refreshes lbl_numeroREG.
        If chb_seleccionarTODO.Checked AndAlso p_bol_seleccionadas Then
            Dim dtt_resultados As DataTable = f_dtt_resulados()
            For Each row As DataRow In dtt_resultados.Rows
                str_documentosSeleccionados = str_documentosSeleccionados & "," & row("id")
            Next
        Else
            ' Otherwise only the current page's rows are scanned, keeping the checked or the
            ' unchecked ones as p_bol_seleccionadas asks.
            For Each GridViewRow As GridViewRow In Me.grd_ot.Rows
                chb_seleccionar = GridViewRow.FindControl("chb_seleccionar")
                lbl_id = GridViewRow.FindControl("lbl_id")
                If p_bol_seleccionadas Then
                    If chb_seleccionar.Checked Then
                        str_documentosSeleccionados = str_documentosSeleccionados & "," & lbl_id.Text
                    End If
                Else
                    If Not chb_seleccionar.Checked Then
                        str_documentosSeleccionados = str_documentosSeleccionados & "," & lbl_id.Text
                    End If
                End If
            Next
        End If

        If str_documentosSeleccionados = "" Then
            Return ""
        Else
            Return str_documentosSeleccionados.Substring(1)
        End If
    End Function

    Protected Sub drpNumeroRegistros_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drpNumeroRegistros.SelectedIndexChanged
        s_actualizarOtsSeleccionadas()
        ' The selection is saved before the page size changes, because the rebind replaces the
        ' checkboxes. SelectedValue text is converted to the integer page size.
        grd_ot.PageSize = drpNumeroRegistros.SelectedValue
        s_efectuarFiltroenTabla()
    End Sub

#End Region

End Class
End Namespace
