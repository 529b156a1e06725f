' Shared server-side logic for advanced-search user controls: derived controls supply the markup,
' styling and binding (s_enlazar, s_cambiarEstilos, ValorSeleccionado), while this base keeps its
' configuration in ViewState so it survives postbacks. A criteria grid is built from one
' comma-separated field list (f_str_todosCamposBusqueda) by f_dtt_buscar and s_enlazarDropBuscar,
' and f_str_obtenerFiltro reads that grid back by row index into a bracketed SQL-style filter.
' f_dtt_busquedaAvanzada then adds user-scope restrictions through f_str_evaluaFiltros and fetches
' rows with the column list from f_str_camposGrilla. OnPreRender calls s_enlazar again when the
' active-provider restriction changes.
Imports System.Web.UI
Imports samm_logica, capadatos, System.Web.UI.WebControls, samcore
Imports website.samm_web

Namespace samm_controles
''' <summary>
''' Abstract base; a derived control must exist for each concrete search widget, and every property
''' below except the two empty overridables is kept in ViewState.
''' </summary>
Public MustInherit Class busquedaAvanzada
    Inherits UserControl
    ''' <summary>
    ''' Called from the CssClass setter, so a derived control restyles its inner controls whenever
    ''' CssClass is assigned.
    ''' </summary>
    Public MustOverride Sub s_cambiarEstilos(p_str As String)
    ''' <summary>
    ''' Empty in this class, so reading it yields 0 and writing does nothing until a derived control
    ''' overrides it.
    ''' </summary>
    Public Overridable Property ValorSeleccionado As Integer
        Get

        End Get
        Set(value As Integer)

        End Set
    End Property

#Region "Propiedades"

    ''' <summary>
    ''' Unset ViewState keys read back as Nothing for the string properties and False for the
    ''' Boolean ones.
    ''' </summary>
    Public Property a_str_grupoValidacion As String
        Get
            Return CType(ViewState("a_str_grupoValidacion"), String)
        End Get
        Set(value As String)
            ViewState("a_str_grupoValidacion") = value
        End Set
    End Property
    Public Overridable Property a_bln_obligatorio As Boolean
        Get
            Return CType(ViewState("a_bln_obligatorio"), Boolean)
        End Get
        Set(value As Boolean)
            ViewState("a_bln_obligatorio") = value
        End Set
    End Property
    Public Property a_str_tabla As String
        Get
            Return CType(ViewState("a_str_tabla"), String)
        End Get
        Set(value As String)
            ViewState("a_str_tabla") = value
        End Set
    End Property
    Public Property a_str_filtros As String
        Get
            ' Stored under the key "a_str_filtro" (singular), and an unset value reads as ""
            ' rather than Nothing, so callers such as f_bol_filtrarProveedorActivo can call
            ' ToLower on it.
            Return IIf(ViewState("a_str_filtro") Is Nothing, "", ViewState("a_str_filtro"))
        End Get
        Set(value As String)
            ViewState("a_str_filtro") = value
        End Set
    End Property
    ''' <summary>
    ''' Appended to the WHERE text as-is by f_str_evaluaFiltros after the user-scope restrictions
    ''' and before a_str_filtros.
    ''' </summary>
    Public Property a_str_filtroTemporal As String
        Get
            Return CType(ViewState("a_str_filtroTemporal"), String)
        End Get
        Set(value As String)
            ViewState("a_str_filtroTemporal") = value
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated list of searchable fields; when empty, the fields come from
    ''' m_str_columnasPrincipales instead.
    ''' </summary>
    Public Property a_str_campo As String
        Get
            Return CType(ViewState("a_str_campo"), String)
        End Get
        Set(value As String)
            ViewState("a_str_campo") = value

        End Set
    End Property
    Property CssClass As String
        Get
            Return CType(ViewState("CssClass"), String)
        End Get
        Set(value As String)
            ViewState("CssClass") = value
            ' Storing first and then delegating means the derived control can also read CssClass
            ' back during s_cambiarEstilos.
            s_cambiarEstilos(value)
        End Set
    End Property
    ''' <summary>
    ''' Empty in this class, so it always reads False here and Onseleccionar raises nothing unless a
    ''' derived control overrides it.
    ''' </summary>
    Public Overridable Property a_bol_postBack As Boolean
        Get

        End Get
        Set(value As Boolean)

        End Set
    End Property
    Protected ReadOnly Property a_int_nivelXDefecto As Integer
        Get
            ' Lazily loads the configured default zone level once and caches it in ViewState; when
            ' no "nivelXDefecto" row exists nothing is cached, the lookup repeats on each read,
            ' and the Nothing returned converts to 0.
            If ViewState("a_int_nivelXDefecto") Is Nothing Then
                Dim v_dtt_config As DataTable = samm_datos.gen_config.f_dttgen_configes("config = 'nivelXDefecto'", "", "valor", web.f_str_empresaActual("gen_zona"))
                If v_dtt_config.Rows.Count > 0 Then
                    ' Only the first returned row is used; its "valor" must convert to Integer or
                    ' the conversion throws.
                    Dim v_int_nivel As Integer = CType(v_dtt_config.Rows(0)("valor"), Integer)
                    ViewState("a_int_nivelXDefecto") = v_int_nivel
                End If
            End If
            Return ViewState("a_int_nivelXDefecto")
        End Get
    End Property
    Public Property a_str_camposGrilla As String
        Get
            Return CType(ViewState("a_str_camposGrilla"), String)
        End Get
        Set(value As String)
            ' Guarantees "id" is in the list, e.g. "nombre,codigo" is stored as "id,nombre,codigo"
            ' while a list already containing id is kept unchanged.
            If Miscelanea.f_bol_campoEnListado(value, "id") Then
                ViewState("a_str_camposGrilla") = value
            Else
                ViewState("a_str_camposGrilla") = "id," & value
            End If
        End Set
    End Property
    Protected Property m_str_columnasPrincipales() As String
        Get
            ' A missing ViewState entry compares equal to "" in VB, so the list is built the first
            ' time it is read and reused afterwards.
            If ViewState("m_str_columnasPrincipales") = "" Then
                Dim v_dtt_columnas As DataTable = Aplicacion.f_dtt_columnas(a_str_tabla)
                ' For a dotted table such as "doc_documento.factura", the columns of the base
                ' table "doc_documento" are merged in as well.
                If a_str_tabla.Contains(".") Then v_dtt_columnas.Merge(Aplicacion.f_dtt_columnas(a_str_tabla.Split(".")(0)))

                Dim v_bln_heredado As Boolean = False
                For Each v_dtr_columna As DataRow In v_dtt_columnas.Rows
                    Dim v_str_columna As String = CType(v_dtr_columna("columna"), String)
                    ' Matches columns whose first underscore-separated token equals the table name
                    ' after its first four characters, e.g. table "ter_tercero" keeps
                    ' "tercero_nombre" because Substring(4) gives "tercero".
                    If v_str_columna.Split("_")(0).ToLower = a_str_tabla.Substring(4).ToLower Then
                        ' v_bln_heredado only tracks whether something has been appended yet, so
                        ' that commas go between entries and never lead the list.
                        If v_bln_heredado Then
                            ViewState("m_str_columnasPrincipales") &= "," & v_dtr_columna("columna")
                        Else
                            ViewState("m_str_columnasPrincipales") &= v_dtr_columna("columna")
                            v_bln_heredado = True
                        End If
                    ElseIf a_str_tabla.Contains(".") AndAlso v_str_columna.Split("_")(0).ToLower = a_str_tabla.Substring(4).Split(".")(0).ToLower And v_str_columna.Split("_")(0).ToLower <> v_str_columna.ToLower Then
                        If v_bln_heredado Then
                            ' Base-table columns are renamed with the flattened table prefix, so
                            ' "documento_numero" becomes "doc_documento_factura_documento_numero".
                            ViewState("m_str_columnasPrincipales") &= "," & a_str_tabla.Replace(".", "_") & "_" & v_dtr_columna("columna")
                        Else
                            ViewState("m_str_columnasPrincipales") &= a_str_tabla.Replace(".", "_") & "_" & v_dtr_columna("columna")
                            v_bln_heredado = True
                        End If
                    End If
                Next
            End If
            Return ViewState("m_str_columnasPrincipales")
        End Get
        Set(value As String)
            ViewState("m_str_columnasPrincipales") = value
        End Set
    End Property
    Public Property a_str_pagina As String
        Get
            Return CType(ViewState("a_str_pagina"), String)
        End Get
        Set(value As String)
            ViewState("a_str_pagina") = value
        End Set
    End Property
    Protected Function f_str_todosCamposBusqueda() As String
        ' Returns every searchable field as one comma-separated string; its order defines the row
        ' order of the criteria grid.
        If a_str_campo = "" Then
            Return m_str_columnasPrincipales
        Else
            Return a_str_campo
        End If
    End Function
    Protected Function f_str_campoBusqueda() As String
        If a_str_campo = "" Then
            ' Only the first field is returned, e.g. "codigo,nombre" yields "codigo";
            ' f_dtt_datosXtabla_Arbol uses it as the display column.
            Return m_str_columnasPrincipales.Split(",")(0)
        Else
            Return a_str_campo.Split(",")(0)
        End If
    End Function
#End Region

#Region "Eventos"
    Public Event seleccionar As EventHandler
    ''' <summary>
    ''' Raising is gated on a_bol_postBack, and the event sender is always this control rather than
    ''' the sender passed in.
    ''' </summary>
    Public Overridable Sub Onseleccionar(sender As Object, e As EventArgs)
        If Me.a_bol_postBack Then
            RaiseEvent seleccionar(Me, e)
        End If
    End Sub
#End Region

#Region "Funciones"
    ''' <summary>
    ''' Builds one criteria row per search field, in the same order as f_str_todosCamposBusqueda,
    ''' for binding to the criteria grid.
    ''' </summary>
    Protected Function f_dtt_buscar(p_str_buscar As String, Optional p_int_posicion As Integer = 1) As DataTable
        Dim v_str_campos As String = f_str_todosCamposBusqueda()
        Dim v_dtt_capos As New DataTable
        v_dtt_capos.Columns.Add(New DataColumn("label", GetType(String)))
        v_dtt_capos.Columns.Add(New DataColumn("buscar", GetType(String)))
        v_dtt_capos.Columns.Add(New DataColumn("id", GetType(Boolean)))
        Dim v_dtr_campo As DataRow
        ' Positions are 1-based and count every field, id fields included: with "id_marca,nombre"
        ' and p_int_posicion 2 the text lands on "nombre".
        Dim v_int_posicion As Integer = 1
        For Each v_str_campo As String In v_str_campos.Split(",")
            v_dtr_campo = v_dtt_capos.NewRow
            ' The label is the localized resource text for the trimmed field name within this
            ' table.
            v_dtr_campo("label") = web.f_str_textoRecurso(v_str_campo.Trim, a_str_tabla, False)
            ' Any field containing "id_" is a lookup field: its "buscar" stays DBNull and it is
            ' searched through a dropdown instead of free text.
            If v_str_campo.Contains("id_") Then
                v_dtr_campo("id") = True
            Else
                If v_int_posicion = p_int_posicion Then
                    v_dtr_campo("buscar") = p_str_buscar
                Else
                    v_dtr_campo("buscar") = ""
                End If
                v_dtr_campo("id") = False
            End If
            v_int_posicion = v_int_posicion + 1
            v_dtt_capos.Rows.Add(v_dtr_campo)
        Next
        Return v_dtt_capos
    End Function
    ''' <summary>
    ''' The grid rows must be in the same order as f_str_todosCamposBusqueda because each row's
    ''' RowIndex selects its field name from that list.
    ''' </summary>
    Protected Function f_str_obtenerFiltro(p_grd As GridView) As String
        Dim v_str_filtro As String = ""
        Dim v_str_filtroEspecial As String = ""
        Dim v_str_campos As String = f_str_todosCamposBusqueda()
        Dim lbl As Label
        Dim txt As TextBox
        Dim cmb As DropDownList
        Dim v_bln_buscar As Boolean = False
        For Each gvr As GridViewRow In p_grd.Rows
            lbl = CType(gvr.FindControl("lbl_buscar"), Label)
            txt = CType(gvr.FindControl("txt_buscar"), TextBox)
            cmb = CType(gvr.FindControl("drp_buscar"), DropDownList)
            ' The two branches differ only in separators: later text conditions are joined with "
            ' and ", and every dropdown condition carries its own leading " and ".
            If v_bln_buscar Then
                ' The dropdown is consulted only when the textbox is hidden, so a row is searched
                ' either by text or by selection, never both.
                If txt.Visible Then
                    If txt.Text <> "" Then
                        If v_str_filtro <> "" Then v_str_filtro += " and "
                        ' Text criteria become substring matches, with the typed value passed
                        ' through Seguridad.f_str_AsegurarSQL before it is embedded.
                        v_str_filtro += "[" & v_str_campos.Split(",")(gvr.RowIndex) & "]" & " like '%" & Seguridad.f_str_AsegurarSQL(txt.Text, True, enu_tipoConsulta.select) & "%'"
                    End If
                ElseIf cmb.SelectedValue <> "" Then
                    ' Dropdown criteria become exact matches; the placeholder item has value "",
                    ' so an untouched dropdown adds nothing.
                    v_str_filtroEspecial += " and [" & v_str_campos.Split(",")(gvr.RowIndex) & "] = '" & cmb.SelectedValue.Replace("'", "''") & "'"
                End If
            Else
                If txt.Visible Then
                    If txt.Text <> "" Then
                        v_str_filtro += "[" & v_str_campos.Split(",")(gvr.RowIndex) & "]" & " like '%" & Seguridad.f_str_AsegurarSQL(txt.Text, True, enu_tipoConsulta.select) & "%'"
                        v_bln_buscar = True
                    End If
                ElseIf cmb.SelectedValue <> "" Then
                    v_str_filtroEspecial += " and " & "[" & v_str_campos.Split(",")(gvr.RowIndex) & "] = '" & cmb.SelectedValue.Replace("'", "''") & "'"
                    v_bln_buscar = True
                End If
            End If
        Next
        ' Combines both parts, e.g. text "ab" on codigo plus id_marca = 5 gives "([codigo] like
        ' '%ab%') and [id_marca] = '5'".
        If v_str_filtro = "" Then
            If v_str_filtroEspecial = "" Then
                Return ""
            Else
                ' With only dropdown criteria, Substring(4) drops the leading " and" so the filter
                ' starts with " [field] = ...".
                Return v_str_filtroEspecial.Substring(4)
            End If
        Else
            If v_str_filtroEspecial = "" Then
                Return v_str_filtro
            Else
                Return "(" & v_str_filtro & ")" & v_str_filtroEspecial
            End If
        End If

    End Function

    ''' <summary>
    ''' Runs the full search: criteria from the grid, then scope restrictions, then the data fetch
    ''' with the grid's column list.
    ''' </summary>
    Protected Function f_dtt_busquedaAvanzada(p_grv_criterios As GridView) As DataTable
        Dim v_str_Filtro As String = ""
        Dim v_str_filtroCriterios As String = f_str_obtenerFiltro(p_grv_criterios)

        v_str_Filtro = f_str_evaluaFiltros(v_str_filtroCriterios)
        ' The zone page reads through the dedicated gen_zona data method rather than the generic
        ' per-table reader.
        If a_str_tabla = "gen_zona" And a_str_pagina = "zona" Then
            Return samm_datos.gen_zona.f_dttgen_zona(v_str_Filtro, "", f_str_camposGrilla, web.f_str_empresaActual)
        Else
            ' The returned flag is ignored; the call is kept for its ByRef effect of removing the
            ' contract marker from the filter before the query.
            f_str_verificarFiltroContratoVisita(v_str_Filtro)
            Dim v_dtt_resultados As DataTable = Aplicacion.f_dtt_datosXtabla(a_str_tabla, v_str_Filtro, f_str_camposGrilla, web.f_str_empresaActual)
            If a_str_tabla = "cat_catalogo.repuesto" Then
                ' Repuesto results are passed through Repuestos.f_dtt_repuestosConSupercedidos
                ' before being returned.
                Return Repuestos.f_dtt_repuestosConSupercedidos(v_dtt_resultados, web.f_str_empresaActual("cat_catalogo.repuesto"))
            End If
            Return v_dtt_resultados
        End If
    End Function
    Protected Function f_str_verificarFiltroContratoVisita(ByRef p_str_filtro As String) As Boolean
        Dim v_bln_contratoVisita As Boolean = False
        ' The 18-character marker is recognised only at the very end of a filter longer than 20
        ' characters, and is cut off there.
        If p_str_filtro.Length > 20 AndAlso p_str_filtro.Substring(p_str_filtro.Length - 18, 18) = "**/**contrato**/**" Then
            p_str_filtro = p_str_filtro.Substring(0, p_str_filtro.Length - 18)
            v_bln_contratoVisita = True
        End If
        Return v_bln_contratoVisita
    End Function
    ''' <summary>
    ''' Appends scope conditions to the given filter, each joined with " and " only when something
    ''' precedes it, so an empty input never starts with "and".
    ''' </summary>
    Protected Function f_str_evaluaFiltros(p_str_filtroFijo As String) As String
        Dim v_int_tercero As Integer = web.f_int_terceroAutenticado()
        Dim v_bln_esCliente As Boolean = web.f_bln_esCliente()
        Dim v_bln_esProveedor As Boolean = web.f_bln_esProveedor()
        ' The Boolean argument tells the sucursal lookup whether the table being searched is
        ' ter_sucursal itself.
        Dim v_str_sucursal As String = web.f_str_sucursalAutenticado(a_str_tabla = "ter_sucursal")
        Dim v_str_Filtro As String = p_str_filtroFijo
        If a_str_tabla = "gen_zona" And a_str_pagina = "zona" Then
            ' The zone page shows every level (nivel>=0); other gen_zona searches start from the
            ' configured default level.
            v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & "nivel>=" & 0
        ElseIf a_str_tabla = "gen_zona" Then
            v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & "nivel>=" & a_int_nivelXDefecto
        End If

        If v_bln_esCliente Then 'Solo deje filtrar por la empresa del cliente autenticado, en Terceros, FicheroContactos, FicheroFallas, Equipos
            If a_str_tabla = "ter_tercero" And v_int_tercero > 0 Then
                v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & "id=" & v_int_tercero
            End If
        ElseIf v_bln_esProveedor Then
            If a_str_tabla = "ter_tercero" And v_int_tercero > 0 Then
                If a_str_pagina = "equ_equipo" Then
                    ' On the equipment page a provider may pick only itself; elsewhere it sees
                    ' clients owning equipment it services.
                    v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id=" & v_int_tercero
                Else
                    v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & "id in( select id  from [ter_tercero] where id in( select id_tercero  from equ_equipo where  id_tercero_servicio=" & v_int_tercero & "  ))"
                End If
            End If

        End If

        If v_bln_esCliente Then
            If a_str_tabla.Contains("doc_documento.") And v_int_tercero > 0 Then
                ' For document subtypes, client scoping uses the flattened column name, e.g.
                ' "doc_documento.factura" gives "doc_documento_factura_id_tercero_cliente".
                v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & a_str_tabla.Replace(".", "_") & "_id_tercero_cliente=" & v_int_tercero
            End If
        ElseIf v_bln_esProveedor Then
            If a_str_tabla.Contains("doc_documento.") And v_int_tercero > 0 Then
                v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " equ_equipo_id_tercero_servicio=" & v_int_tercero
            End If
        End If
        If v_bln_esCliente Then
            If a_str_tabla = "doc_documento" And v_int_tercero > 0 Then
                v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id_tercero_cliente=" & v_int_tercero
            End If
        ElseIf v_bln_esProveedor AndAlso a_str_tabla = "doc_documento" And v_int_tercero > 0 Then
            v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id_tercero_cliente in ( select id_tercero from equ_equipo where  id_tercero_servicio=" & v_int_tercero & ")"
        End If

        ' This block runs only with an authenticated tercero; providers, clients and other users
        ' get different restrictions per table.
        If (a_str_tabla = "ter_sucursal" Or a_str_tabla = "equ_equipo" Or a_str_tabla = "ter_contacto") And v_int_tercero > 0 Then

            If v_bln_esProveedor Then
                If a_str_tabla = "equ_equipo" Then v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id_tercero_servicio=" & v_int_tercero
                If a_str_tabla = "ter_sucursal" Then v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id_tercero in ( select id_tercero  from equ_equipo where  id_tercero_servicio=" & v_int_tercero & ")"
                If a_str_tabla = "ter_contacto" Then v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id_tercero=" & v_int_tercero
            ElseIf v_bln_esCliente Then
                ' A client gets the ter_sucursal restriction only when a sucursal condition
                ' exists; that condition is appended verbatim after " and ".
                If a_str_tabla = "ter_sucursal" And v_int_tercero > 0 AndAlso v_str_sucursal <> "" Then
                    v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id_tercero=" & v_int_tercero & " and  " & v_str_sucursal
                End If
                If a_str_tabla = "equ_equipo" And v_int_tercero > 0 Then
                    If v_str_sucursal = "" Then
                        v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id_tercero=" & v_int_tercero
                    Else
                        v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id_tercero=" & v_int_tercero & " and  " & v_str_sucursal
                    End If
                End If
            Else
                ' An authenticated tercero that is neither client nor provider is limited to its
                ' own rows on all three tables.
                v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id_tercero=" & v_int_tercero
            End If

        End If
        If a_str_tabla = "seg_usuario" And v_int_tercero > 0 Then
            v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & " id in(select id_usuario from ter_contacto where id_tercero=" & v_int_tercero & ")"
        End If
        If a_str_tabla = "ter_sucursal" Then
            ' f_str_filtroSucursal returns at least " 1=1 ", so ter_sucursal searches always
            ' receive a valid condition here.
            v_str_Filtro &= IIf(v_str_Filtro <> "", " and ", "") & f_str_filtroSucursal()
        End If
        If a_str_tabla = "ter_tercero" And v_int_tercero = 0 Then
            ' Only when no tercero is authenticated do tercero searches get the associated-clients
            ' restriction from f_str_filtroTercero.
            v_str_Filtro &= IIf(v_str_Filtro <> "", " and ", "") & f_str_filtroTercero()
        End If

        If a_str_filtroTemporal <> "" Then
            v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & a_str_filtroTemporal
        End If

        If a_str_filtros <> "" Then
            v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & a_str_filtros
        End If

        ' Added last, after every other restriction, when f_bol_filtrarProveedorActivo holds.
        If f_bol_filtrarProveedorActivo() Then v_str_Filtro &= IIf(v_str_Filtro = "", "", " and ") & "ter_estadoTercero_activo=1"
        Return v_str_Filtro
    End Function

    Private Function f_bol_filtrarProveedorActivo() As Boolean
        ' Applies only to tercero searches whose fixed filter mentions "esproveedor" (any letter
        ' case).
        If a_str_tabla <> "ter_tercero" OrElse Not a_str_filtros.ToLower.Contains("esproveedor") Then
            Return False
        End If
        ' Walks up the Parent chain to the nearest formularioASCX; the result is True when that
        ' form's state is anything other than activo, and False when no such ancestor exists.
        Dim v_p As Control = Parent
        Do While v_p IsNot Nothing
            If TypeOf v_p Is formularioASCX Then
                Return CType(v_p, formularioASCX).a_enu_estadoFormulario <> enu_estadoFormulario.activo
            End If
            v_p = v_p.Parent
        Loop
        Return False
    End Function
    ''' <summary>
    ''' Remembers, across postbacks, whether the last binding was done with the active-provider
    ''' restriction; unset reads as False.
    ''' </summary>
    Private Property a_bol_filtroProveedorActivoAplicado As Boolean
        Get
            Return IIf(ViewState("a_bol_filtroProveedorActivoAplicado") Is Nothing, False, ViewState("a_bol_filtroProveedorActivoAplicado"))
        End Get
        Set(value As Boolean)
            ViewState("a_bol_filtroProveedorActivoAplicado") = value
        End Set
    End Property

    Protected Overrides Sub OnPreRender(e As EventArgs)
        ' Re-evaluated on each render because the containing form's state can change during the
        ' request.
        Dim v_bol_actual As Boolean = f_bol_filtrarProveedorActivo()
        If v_bol_actual <> a_bol_filtroProveedorActivoAplicado Then
            ' Rebinding only on a change avoids querying again on every render; on the first
            ' render it happens only if the restriction already applies.
            s_enlazar() 'para refiltrar cuando el form pase de activo a otro
            a_bol_filtroProveedorActivoAplicado = v_bol_actual
        End If
        MyBase.OnPreRender(e)
    End Sub

    Private Function f_str_filtroSucursal() As String
        ' " 1=1 " is an always-true default so the result can be appended after " and " even when
        ' nothing restricts it.
        Dim v_str_Filtro As String = " 1=1 "
        ' The empresa is passed only when ter_sucursal is multi-company; otherwise "" is passed.
        Dim v_gen_empresaID As String = IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, "")
        Dim v_int_clienteID As Integer = web.f_int_clienteAutenticado

        If Not web.f_bln_esCliente Then
            If (samm_logica.Sucursal.f_bol_esComercial_esCotClientesAsociados(web.f_int_usuarioActual, web.f_str_empresaActual)) Then
                ' Associated-sucursal conditions are appended directly after " 1=1 " with no
                ' separator added here.
                v_str_Filtro += samm_logica.Sucursal.f_str_filtroXSucursalesAsociadas(web.f_int_usuarioActual, web.f_str_empresaActual())
            End If
        Else
            ' For a client the user object's filter replaces the default entirely, keyed on the
            ' "id" column.
            v_str_Filtro = FabricaUsuario.f_obtenerUsuario.f_str_filtroSucursal("id", True, web.f_int_usuarioActual, v_gen_empresaID, v_int_clienteID)
        End If
        Return v_str_Filtro
    End Function
    Private Function f_str_filtroTercero() As String
        Dim v_str_Filtro As String = " 1=1 "
        Dim v_int_terceroID As Integer = web.f_int_clienteAutenticado

        ' Associated-client restriction applies only when the fixed filter mentions "escliente"
        ' and the current user qualifies via Sucursal.f_bol_esComercial_esCotClientesAsociados.
        If a_str_filtros.ToLower.Contains("escliente") AndAlso (samm_logica.Sucursal.f_bol_esComercial_esCotClientesAsociados(web.f_int_usuarioActual, web.f_str_empresaActual)) Then
            v_str_Filtro = Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual, "id")
        End If
        Return v_str_Filtro
    End Function

    ''' <summary>
    ''' Builds the SELECT column text: a row-limit prefix from Aplicacion.f_str_topBusquedas
    ''' followed by the grid columns.
    ''' </summary>
    Private Function f_str_camposGrilla() As String
        Dim v_str_columnasGrilla As String = ""
        Dim v_alb_camposAgregados As New ArrayList

        'Si no los campos para mostrar en la grilla, elijo los de la configuración de la tabla 
        If a_str_camposGrilla = "" Then
            For Each v_str_columna As String In web.f_str_columnasGrilla(a_str_tabla, False, True, False).Split(",")
                ' Configured columns are de-duplicated with their first-seen order kept, e.g.
                ' "id,nombre,id" becomes "id,nombre".
                If Not v_alb_camposAgregados.Contains(v_str_columna) Then
                    v_alb_camposAgregados.Add(v_str_columna)
                    v_str_columnasGrilla += "," & v_str_columna

                End If
            Next
            ' Removes the leading comma that the loop puts before every entry.
            If v_str_columnasGrilla <> "" Then v_str_columnasGrilla = v_str_columnasGrilla.Remove(0, 1)
        Else
            v_str_columnasGrilla = a_str_camposGrilla
        End If
        ' Catalog tables always get their description column appended, even when explicit grid
        ' columns were set.
        If a_str_tabla = "cat_catalogo" Then
            v_str_columnasGrilla += ",descripcion"
        ElseIf a_str_tabla = "cat_catalogo.actividad" Then
            v_str_columnasGrilla += ",cat_catalogo_actividad_descripcion"
        ElseIf a_str_tabla = "cat_catalogo.equipo" Then
            v_str_columnasGrilla += ",cat_catalogo_equipo_descripcion"
        ElseIf a_str_tabla = "cat_catalogo.otro" Then
            v_str_columnasGrilla += ",cat_catalogo_otro_descripcion"
        ElseIf a_str_tabla = "cat_catalogo.producto" Then
            v_str_columnasGrilla += ",cat_catalogo_producto_descripcion"
        ElseIf a_str_tabla = "cat_catalogo.repuesto" Then
            v_str_columnasGrilla += ",cat_catalogo_repuesto_descripcion"
        Else
            v_str_columnasGrilla = v_str_columnasGrilla
        End If
        ' For a leaf company "multiempresa," is removed; only an occurrence followed by a comma
        ' matches.
        If web.f_bln_empresaActualEsHoja Then v_str_columnasGrilla = v_str_columnasGrilla.Replace("multiempresa,", "")

        Return Aplicacion.f_str_topBusquedas("", web.f_int_numeroRegistrosGrilla) + v_str_columnasGrilla

    End Function

    ''' <summary>
    ''' Same column source as f_str_camposGrilla but without de-duplication, row-limit prefix or
    ''' catalog description columns.
    ''' </summary>
    Function f_str_camposMostrar() As String
        Dim v_str_columnasGrilla As String = ""
        If a_str_camposGrilla = "" Then
            v_str_columnasGrilla = web.f_str_columnasGrilla(a_str_tabla, False, True, False)
        Else
            v_str_columnasGrilla = a_str_camposGrilla
        End If

        Return v_str_columnasGrilla

    End Function
    ''' <summary>
    ''' Prepares the dropdown of each criteria row; rows match fields by RowIndex, so the grid must
    ''' already be bound in field order.
    ''' </summary>
    Protected Sub s_enlazarDropBuscar(p_dtt_grilla As DataTable, p_grv_buscar As GridView)
        Dim v_str_campos As String = f_str_todosCamposBusqueda()
        Dim drp As DropDownList
        Dim v_alb_camposAgregados As New ArrayList
        For Each gvr As GridViewRow In p_grv_buscar.Rows
            drp = CType(gvr.FindControl("drp_buscar"), DropDownList)
            If v_str_campos.Split(",")(gvr.RowIndex).Contains("id_") Then
                Dim v_res_controles As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_controles", Reflection.Assembly.Load("App_GlobalResources"))
                Dim v_str_campoBusqueda As String = v_str_campos.Split(",")(gvr.RowIndex)
                ' A prefixed lookup field is cut to its "id_" part, e.g. "doc_documento_id_marca"
                ' becomes "id_marca".
                If Not v_str_campos.Split(",")(gvr.RowIndex).StartsWith("id_") Then v_str_campoBusqueda = v_str_campoBusqueda.Substring(v_str_campoBusqueda.IndexOf("id_"))
                ' Substring(3) drops "id_", so "id_marca" loads table
                ' Aplicacion.f_str_nombreTabla("marca") with columns "id,marca".
                drp.DataSource = Aplicacion.f_dtt_datosXtabla(Aplicacion.f_str_nombreTabla(v_str_campoBusqueda.Substring(3)), "", "id," & v_str_campoBusqueda.Substring(3), web.f_str_empresaActual)
                drp.DataTextField = v_str_campoBusqueda.Substring(3)
                drp.DataValueField = "id"
                drp.DataBind()
                ' The placeholder has value "", which f_str_obtenerFiltro treats as no criterion.
                drp.Items.Insert(0, New ListItem(v_res_controles.GetString("seleccione"), ""))
                drp.SelectedIndex = 0
            Else
                ' Non-lookup fields hide the dropdown, so f_str_obtenerFiltro reads their textbox
                ' instead.
                drp.Visible = False

            End If
        Next
    End Sub
    ''' <summary>
    ''' Unlike f_str_camposGrilla, an explicit list containing "top" or "Top" is taken as complete
    ''' and used unchanged; otherwise "id," and the row-limit prefix are added.
    ''' </summary>
    Protected Function f_str_columnasGrilla(p_str_columnasGrilla As String, p_str_tabla As String) As String
        Dim v_str_columnasGrilla As String = ""
        If p_str_columnasGrilla = "" Then
            v_str_columnasGrilla = Aplicacion.f_str_topBusquedas("", web.f_int_numeroRegistrosGrilla) + web.f_str_columnasGrilla(p_str_tabla, False, True, False)
        Else
            If p_str_columnasGrilla.Contains("top") Or p_str_columnasGrilla.Contains("Top") Then
                v_str_columnasGrilla = p_str_columnasGrilla
            Else
                v_str_columnasGrilla = Aplicacion.f_str_topBusquedas("", web.f_int_numeroRegistrosGrilla) + "id," & p_str_columnasGrilla
            End If
        End If
        ' Equipment view columns are passed through Equipo.f_str_columnasCalculargarantia after
        ' the list is assembled.
        If p_str_tabla = "view_equ_equipo" Then v_str_columnasGrilla = samm_logica.Equipo.f_str_columnasCalculargarantia(v_str_columnasGrilla)
        If web.f_bln_empresaActualEsHoja Then v_str_columnasGrilla = v_str_columnasGrilla.Replace("multiempresa,", "")
        Return v_str_columnasGrilla
    End Function

    Protected Function f_bln_esRecursivo() As Boolean
        Dim v_arr_noRecursivo() As String = {"cat_detalleTempario", "doc_documento", "doc_itemDocumento", "equ_equipo", "equ_falla", "gen_empresa", "gen_familia", "gen_zona", "gui_ayuda", "gui_funcionalidad", "ort_programacion", "rep_categoria", "ter_sucursal"}
        ' Returns True exactly when a_str_tabla appears in the list above, compared
        ' case-sensitively.
        Return Not (Array.IndexOf(v_arr_noRecursivo, a_str_tabla) = -1)
    End Function
    Protected Function f_str_campoRecursivo(p_bln_completarListaCampos As Boolean) As String
        Dim v_str_campoRecursivo As String = f_str_campoRecursivo()
        ' With the flag set and a field present, the result is ready to append to a column list,
        ' e.g. gen_zona gives ",id_zona,nivel".
        If p_bln_completarListaCampos And v_str_campoRecursivo <> "" Then
            v_str_campoRecursivo = "," & v_str_campoRecursivo
            If a_str_tabla = "gen_zona" Then v_str_campoRecursivo += ",nivel"
        End If
        ' doc_subtipodocumento (any case) always gets ",prefijo", even when the flag is False.
        If a_str_tabla.ToLower = "doc_subtipodocumento" Then v_str_campoRecursivo = v_str_campoRecursivo + ",prefijo"
        Return v_str_campoRecursivo
    End Function
    Protected Function f_str_campoRecursivo() As String
        'recupero el campos del catalogo rerursivo 
        Dim v_str_IdTabla As String = ""
        If f_bln_esRecursivo() Then
            ' Drops the four-character table prefix, e.g. "gen_zona" gives "id_zona" and
            ' "doc_itemDocumento" gives "id_itemDocumento_superior".
            v_str_IdTabla = "id_" & a_str_tabla.Substring(4)
            If a_str_tabla = "doc_itemDocumento" Then v_str_IdTabla += "_superior"
            If a_str_tabla = "cat_detalleTempario" Then v_str_IdTabla += "_padre"
        End If
        Return v_str_IdTabla
    End Function

    Protected Function f_dtt_datosXtabla_Arbol(p_str_tabla As String, p_str_filtro As String) As DataTable
        ' Finds a data class by name in the capadatos assembly, e.g. table "cat_catalogo.equipo"
        ' maps to type "capadatos.samm_datos.cat_catalogo_equipo".
        Dim v_tipo As Type = Reflection.Assembly.GetAssembly(GetType(samm_datos.cat_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        Dim v_metodo As Reflection.MethodInfo
        Dim v_dtt_resultados As DataTable = Nothing
        If v_tipo IsNot Nothing Then
            ' The method name is "f_dtt" plus Miscelanea.f_str_plural of the flattened table name,
            ' and it is invoked as a static method.
            v_metodo = v_tipo.GetMethod("f_dtt" & Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            ' The four string arguments are filter, an empty string, "id,[first search field]"
            ' plus the parent column, and the company (only for multi-company tables).
            Dim parametros = New String() {p_str_filtro, "", "id," & "[" & f_str_campoBusqueda() & "]" & f_str_campoRecursivo(True), IIf(Aplicacion.f_bol_tablaMultiempresa(p_str_tabla), web.f_str_empresaActual, "")}
            v_dtt_resultados = CType(v_metodo.Invoke(Nothing, parametros), DataTable)
        End If
        ' Nothing is returned when no matching data class exists, so callers must handle a missing
        ' table.
        Return v_dtt_resultados
    End Function

#End Region

    ''' <summary>
    ''' Empty here; OnPreRender calls it to rebind, so derived controls override it with their own
    ''' data binding.
    ''' </summary>
    Public Overridable Sub s_enlazar()

    End Sub
End Class
End Namespace
