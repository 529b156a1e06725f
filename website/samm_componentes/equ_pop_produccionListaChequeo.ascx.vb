' Shows and saves one equipment's checklist for a production event. The caller passes a production
' id and an equipment id. s_seleccionarGrilla finds the checklist from stored equipment attribute
' values. s_insertarValores then merges those values into the checklist's attribute rows, and
' s_insertarSecciones_ot regroups the rows under section header rows before binding. RowDataBound
' unpacks each row's packed valor string into the one input that fits the attribute type. Saving
' reads back whichever inputs are visible, so the visibility set at binding decides what gets
' stored. The ids live in ViewState so the Aceptar postback can save and rebind.
Imports website.Resources
Imports website.samm_web
Imports website.samm_controles
Imports System.Data.Common
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Globalization
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports AjaxControlToolkit
Namespace samm_componentes
Partial Public Class controles_equ_pop_produccionListaChequeo
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; a key never set reads back as Nothing, which
    ''' converts to 0.
    ''' </summary>
    Private Property m_int_idProduccion As Integer
        Get
            Return Me.ViewState("m_int_idProduccion")
        End Get
        Set(value As Integer)
            Me.ViewState("m_int_idProduccion") = value
        End Set
    End Property

    ''' <summary>
    ''' Only assigned when s_seleccionarGrilla finds a stored value row, so it keeps its earlier
    ''' value (0 on first load) when none exists; saving stamps every record with it.
    ''' </summary>
    Private Property m_int_idChecList As Integer
        Get
            Return Me.ViewState("m_int_idChecList")
        End Get
        Set(value As Integer)
            Me.ViewState("m_int_idChecList") = value
        End Set
    End Property

    Private Property m_int_idEquipo As Integer
        Get
            Return Me.ViewState("m_int_idEquipo")
        End Get
        Set(value As Integer)
            Me.ViewState("m_int_idEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Expects "production|equipment", e.g. "42|7" gives production 42 and equipment 7; a string
    ''' without "|" makes index 1 fail. Also loads the grid immediately.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The base record id is set to the production id as well; later OT lookups and
        ' multi-select inserts use it as the document id.
        a_int_idRegistro = p_str.Split("|")(0)
        Me.m_int_idProduccion = p_str.Split("|")(0)
        Me.m_int_idEquipo = p_str.Split("|")(1)
        s_seleccionarGrilla()
    End Sub

    Private Sub s_seleccionarGrilla()
        ' Reads the checklist id from the first active stored value for this production and
        ' equipment; if there is none, _idPruebachecklist stays 0.
        Dim _dtt_atributosEquipo As DataTable = samm_datos.equ_equipoAtributo.f_dttequ_equipoAtributos(" active = 1 and id_evento = " & Me.m_int_idProduccion & " and  id_equipo = " & Me.m_int_idEquipo, "", " top 1 id_pruebaCheckList,id_equipo", web.f_str_empresaActual())
        Dim _idPruebachecklist As Integer
        If _dtt_atributosEquipo.Rows.Count > 0 Then
            _idPruebachecklist = _dtt_atributosEquipo.Rows(0)("id_pruebaCheckList")
            Me.m_int_idChecList = _idPruebachecklist
        End If
        ' The select list adds placeholder columns (ordenSeccion, valor, id_opcionatributo,
        ' obligatorio, orden_secciones) so the later steps can fill them per row without changing
        ' the schema.
        Dim _dtt As DataTable = samm_datos.cat_pruebaCheckList_atributo.f_dttcat_pruebaCheckList_atributos("active=1 and id_pruebachecklist=" & _idPruebachecklist, "orden asc", "pruebaCheckList_atributo,cat_atributo_id_tipoAtributo,cat_atributo_id_seccionAtributo,id_atributo,cat_atributo_atributo,-1 as ordenSeccion,''as valor,0 as id_opcionatributo,cat_atributo_esObligatorio as obligatorio,active,(select orden  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as orden,pruebaCheckList_atributo as valordefecto,(select orden  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as orden_seccion, orden as orden_secciones", web.f_str_empresaActual)
        If _dtt.Rows.Count > 0 Then
            dtlDatos.Visible = True
            ' Must run before s_insertarSecciones_ot, because it adds the id, fechaToma and
            ' atributo columns that the section copy reads. The id column also backs DataKeyNames
            ' below.
            s_insertarValores(Me.m_int_idEquipo, _dtt, web.f_str_empresaActual(), 0, _idPruebachecklist, Me.m_int_idProduccion)

            s_insertarSecciones_ot(_dtt, web.f_str_empresaActual())
            With dtlDatos
                .DataSource = _dtt
                ' Header rows carry a null id, and f_str_guardarDato treats a null key as a new
                ' record.
                .DataKeyNames = New String() {"id"}
                .DataBind()
            End With
        Else
            dtlDatos.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Replaces p_dtt with a new table of section header rows, each followed by that section's
    ''' attributes. A header is a row whose cat_atributo_id_seccionAtributo is null, which is how
    ''' RowDataBound and saving recognise it.
    ''' </summary>
    Private Shared Sub s_insertarSecciones_ot(ByRef p_dtt As DataTable, ByVal p_str_eid As String)
        Dim _dtt_secciones As DataTable = samm_datos.cat_seccionAtributo.f_dttcat_seccionAtributos("", "orden", "id,seccionAtributo,orden", p_str_eid)

        Dim _int_seccionAnterior As Integer = 0
        'Agregar las seccionAtributos         
        Dim _lst_filas_seccionAtributo As New ArrayList

        For Each _dr As DataRow In p_dtt.Rows
            ' A header candidate is built only when the section id changes from the previous row,
            ' so consecutive rows of one section give one candidate.
            If _dr("cat_atributo_id_seccionatributo") <> _int_seccionAnterior Then
                Dim _drw_nuevaFila As DataRow = p_dtt.NewRow
                ' If the section id is not in the section table, the header falls back to
                ' ordenSeccion -1 and a fixed "no section" label.
                Dim _drw_seccionAtributo() As DataRow = _dtt_secciones.Select("id=" & _dr("cat_atributo_id_seccionatributo"))
                If _drw_seccionAtributo.Length > 0 Then
                    _drw_nuevaFila("ordenSeccion") = _drw_seccionAtributo(0)("orden")
                    Dim _int_idOrden As Integer = _drw_seccionAtributo(0)("orden")
                    _drw_nuevaFila("cat_atributo_atributo") = _drw_seccionAtributo(0)("seccionAtributo")
                Else
                    _drw_nuevaFila("ordenSeccion") = -1
                    _drw_nuevaFila("cat_atributo_atributo") = "[No seccin]"
                End If
                _int_seccionAnterior = _dr("cat_atributo_id_seccionatributo")
                ' The header's id_atributo holds the section id, not an attribute id; the matching
                ' loop below relies on this.
                _drw_nuevaFila("id_atributo") = _int_seccionAnterior
                _drw_nuevaFila("obligatorio") = False

                ' Deduplicates on the fourth column, id_atributo in the requested select order,
                ' i.e. the section id. With sections 3,3,5,3 this gives headers 3 and 5 only, so a
                ' section split by another is still shown once.
                Dim _bln_existe As Boolean = False
                For Each _drw As DataRow In _lst_filas_seccionAtributo
                    If _drw.Item(3) = _drw_nuevaFila.Item(3) Then
                        _bln_existe = True
                        Exit For
                    End If
                Next

                If _bln_existe = False Then
                    _lst_filas_seccionAtributo.Add(_drw_nuevaFila)
                End If
            End If
        Next

        ' Clone copies the columns, including those added by s_insertarValores, but no rows.
        Dim _dtt_clon As DataTable = p_dtt.Clone

        For Each _dr As DataRow In _lst_filas_seccionAtributo
            For Each _drL As DataRow In p_dtt.Rows
                ' IsNumeric is False for a null section id, so rows without a section never reach
                ' the output table.
                If IsNumeric(_drL("cat_atributo_id_seccionatributo")) Then
                    If _dr("id_atributo") = _drL("cat_atributo_id_seccionatributo") Then
                        ' The appended header row gets only a label and obligatorio; its section
                        ' id stays null, marking it as a header.
                        _dtt_clon.Rows.Add(_dtt_clon.NewRow())
                        _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("cat_atributo_atributo") = _dr("cat_atributo_atributo")
                        _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("obligatorio") = False
                        ' Takes every row of this section sorted by orden_secciones, not just the
                        ' one matched. The Exit For below stops after the first match so the
                        ' section is not copied again.
                        Dim _drLor As DataRow() = p_dtt.Select(" cat_atributo_id_seccionAtributo =" & _drL("cat_atributo_id_seccionatributo"), " orden_secciones asc ")
                        For Each _drLss As DataRow In _drLor
                            _dtt_clon.Rows.Add(_dtt_clon.NewRow())
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("pruebaCheckList_atributo") = _drLss("pruebaCheckList_atributo")

                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("cat_atributo_id_tipoAtributo") = _drLss("cat_atributo_id_tipoAtributo")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("cat_atributo_id_seccionAtributo") = _drLss("cat_atributo_id_seccionAtributo")

                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("id_atributo") = _drLss("id_atributo")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("cat_atributo_atributo") = _drLss("cat_atributo_atributo")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("ordenSeccion") = _drLss("ordenSeccion")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("valor") = _drLss("valor")

                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("id_opcionatributo") = _drLss("id_opcionatributo")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("obligatorio") = _drLss("obligatorio")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("active") = _drLss("active")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("orden") = _drLss("orden")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("valordefecto") = _drLss("valordefecto")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("orden_secciones") = _drLss("orden_secciones")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("id") = _drLss("id")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("fechaToma") = _drLss("fechaToma")
                            _dtt_clon.Rows(_dtt_clon.Rows.Count - 1)("atributo") = _drLss("atributo")
                        Next
                        Exit For
                    End If
                End If
            Next
        Next
        ' ByRef lets the rebuilt table replace the caller's table.
        p_dtt = _dtt_clon
    End Sub

    ''' <summary>
    ''' Rows that end with stored data get valor, fechaToma and active set. Then p_dtt is replaced
    ''' with a filtered copy that keeps only active rows.
    ''' </summary>
    Private Shared Sub s_insertarValores(p_int_idEquipo As Integer, ByRef p_dtt As DataTable, ByVal p_str_eid As String, Optional ByVal p_int_idOT As Integer = 0, Optional ByVal p_int_idCheckList As Integer = 0, Optional ByVal p_int_idProduccion As Integer = 0)
        Dim _str_filtro_ot As String = ""
        If p_int_idOT > 0 Then
            _str_filtro_ot = " and [id_documento.ot]=" & p_int_idOT
        End If
        If p_int_idCheckList > 0 Then
            _str_filtro_ot = " and id_pruebaCheckList=" & p_int_idCheckList
        End If


        ' Stored values are matched by production (id_evento) and equipment only; the view below
        ' is refiltered per attribute row.
        Dim _dttValores_original As DataTable = samm_datos.equ_equipoAtributo.f_dttequ_equipoAtributos(" active = 1 and id_evento = " & p_int_idProduccion & " and  id_equipo = " & p_int_idEquipo, "", "id,id_atributo,equipoAtributo,id_opcionAtributo,equ_opcionatributo_opcionatributo as valorOpcion,fecha_ff as fecha", p_str_eid)
        Dim _dttValores As DataView = New DataView(_dttValores_original)

        ' These columns are not in the checklist query and are filled from stored values.
        p_dtt.Columns.Add("id", GetType(Integer))
        p_dtt.Columns.Add("fechaToma", GetType(DateTime))
        p_dtt.Columns.Add("atributo", GetType(String))

        Dim _int_i As New Integer
        For Each _drwValF As DataRow In p_dtt.Rows
            ' Narrows the stored values to the current attribute.
            _dttValores.RowFilter = "id_atributo=" & _drwValF("id_atributo")
            _drwValF("valor") = ""

            ' Single-value types take the first stored row: its id, its option id and its text.
            ' For example, the text "abc" becomes "||abc" and then "abc" after the prefix is
            ' stripped.
            If _drwValF("cat_atributo_id_tipoAtributo") <> enu_tipoAtributo.ListaConTextoMultiple And _dttValores.Count > 0 Then

                _drwValF("id") = _dttValores(0)("id")
                _drwValF("id_opcionatributo") = _dttValores(0)("id_opcionatributo")
                _drwValF("valor") = "||" & _dttValores(0)("equipoAtributo")
            Else
                ' Multi-select rows and rows with no stored value land here. Each stored option id
                ' is appended, then the first row's text after "&&", or a trailing "||" if the
                ' text is empty. Options 5 and 7 with text "ok" give "5||7&&ok" after stripping;
                ' with empty text they give "5||7||".
                For _int_i = 0 To _dttValores.Count - 1
                    _drwValF("valor") &= "||" & _dttValores(_int_i)("id_opcionatributo")
                    _drwValF("atributo") = _dttValores(0)("equipoAtributo")
                Next
                If _dttValores.Count > 0 Then
                    If Not _dttValores(0)("equipoAtributo") = "" Then
                        _drwValF("valor") &= "&&" & _dttValores(0)("equipoAtributo")
                    Else
                        _drwValF("valor") &= "||"
                    End If
                End If
            End If
            ' Every branch starts its value with a two-character separator, which Substring(2)
            ' removes. An empty valor means nothing was stored, so the row keeps its default date
            ' and active flag.
            If _drwValF("valor") <> "" Then
                _drwValF("valor") = _drwValF("valor").ToString.Substring(2)
                _drwValF("fechaToma") = _dttValores(0)("fecha")
                _drwValF("active") = True
            End If
        Next
        ' ToTable builds a new table, so only rows whose active flag is True are handed back.
        Dim _dtvFilter = New DataView(p_dtt, "active=True", "", DataViewRowState.CurrentRows)
        p_dtt = _dtvFilter.ToTable
    End Sub


    ''' <summary>
    ''' Sets up one grid row. Header rows show only the section label. Data rows show exactly one
    ''' input kind chosen by attribute type, and f_str_guardarDato later reads that choice back
    ''' through visibility.
    ''' </summary>
    Protected Sub dtlDatos_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles dtlDatos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim _str_valor As String
            Dim _archivoLink As HyperLink

            ' A null valor becomes an empty string so the string parsing below never sees a null.
            _str_valor = IIf(e.Row.DataItem("valor").GetType().ToString().ToLower() = "system.dbnull", "", e.Row.DataItem("valor"))
            _archivoLink = e.Row.FindControl("archivo_link")

            Dim _rfv_texto As RequiredFieldValidator = e.Row.FindControl("rfv_texto")
            Dim _txt As TextBox = e.Row.FindControl("txtValor")
            Dim _txtDesc As TextBox = e.Row.FindControl("txtDescList")
            Dim _drp As DropDownList = e.Row.FindControl("drpValor")
            Dim _chb As CheckBoxList = e.Row.FindControl("chbValores")
            Dim _txt_numerico As TextBox = e.Row.FindControl("txtValorNumerico")

            Dim _fec_fecha As controles_general_fechaAvanzada = e.Row.FindControl("fecValor")
            Dim _fechaTomaDato As controles_general_fechaAvanzada = e.Row.FindControl("fecTomaDato")

            Dim _trSeccion As HtmlTableRow = e.Row.FindControl("trSeccion")
            Dim _tdIzq As HtmlTableCell = e.Row.FindControl("tdIzq")
            Dim _tdDer As HtmlTableCell = e.Row.FindControl("tdDer")

            Dim _lblId_atributo As Label = e.Row.FindControl("lblIdAtributo")
            Dim _lbl_atributo As Label = e.Row.FindControl("lbl_atributo")
            Dim _tdTomadato As HtmlTableCell = e.Row.FindControl("td_tomaDato")

            ' Copies the stored record id into the row's hidden id box when one exists.
            If e.Row.DataItem("id").GetType().ToString().ToLower() <> "system.dbnull" Then
                Dim valor As TextBox = e.Row.FindControl("lblID")
                valor.Text = e.Row.DataItem("id")
            End If

            ' A null section id marks a header row from s_insertarSecciones_ot. Clearing
            ' lblIdAtributo is what makes saving skip the row.
            If e.Row.DataItem("cat_atributo_id_seccionAtributo").GetType().ToString() = "System.DBNull" Then
                _txt.Visible = False
                _txtDesc.Visible = False
                _drp.Visible = False
                _chb.Visible = False
                _txt_numerico.Visible = False
                _fec_fecha.Visible = False
                _tdIzq.ColSpan = 2
                _trSeccion.Visible = True
                _tdIzq.Visible = True
                _tdDer.Visible = False

                _lblId_atributo.Text = ""
                _tdTomadato.Visible = False
            Else
                _lblId_atributo.Text = e.Row.DataItem("id_atributo")
                _lbl_atributo.Style("font-weight") = "normal"
                _trSeccion.Visible = False
                ' The take date is shown only when stored and later than the sentinel date that
                ' saving writes for "no date".
                If e.Row.DataItem("fechaToma").GetType().ToString() <> "System.DBNull" AndAlso e.Row.DataItem("fechaToma") > "01/01/1900" Then
                    _fechaTomaDato.FechaSeleccionada = e.Row.DataItem("fechaToma")
                End If

                Select Case e.Row.DataItem("cat_atributo_id_tipoAtributo")
                    Case Is = enu_tipoAtributo.Fecha
                        _txtDesc.Visible = False
                        _txt.Visible = False
                        _drp.Visible = False
                        _chb.Visible = False
                        _txt_numerico.Visible = False
                        _fec_fecha.Visible = True
                        Dim _fecha_valor As String = _str_valor
                        DateTime.TryParse(_fecha_valor, _fec_fecha.FechaSeleccionada)
                    ' Both controls are shown: the drop-down holds the option id and txtDesc holds
                    ' the free text.
                    Case enu_tipoAtributo.Lista, enu_tipoAtributo.ListaConTexto, enu_tipoAtributo.ListaMultiple
                        _txtDesc.Visible = True
                        _txtDesc.Attributes.Add("placeholder", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        _drp.Visible = True
                        _chb.Visible = False
                        _txt_numerico.Visible = False
                        _fec_fecha.Visible = False
                        _txt.Visible = False
                        s_bindControl(e.Row.DataItem("id_atributo"), _drp)
                        ' Rows with no stored option keep the query default 0, which matches the
                        ' "select" item inserted by s_bindControl.
                        _drp.SelectedValue = e.Row.DataItem("id_opcionatributo")
                        _txtDesc.Text = e.Row.DataItem("valor")
                    ' valor here is "options&&text", e.g. "5||7&&ok".
                    Case enu_tipoAtributo.ListaConTextoMultiple
                        _txtDesc.Visible = True
                        _txtDesc.Attributes.Add("placeholder", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        _txt.Visible = False
                        Dim _strValor As String = e.Row.DataItem("valor")
                        If Not _strValor = "" Then
                            If _strValor.Contains("&") Then
                                ' Splitting "5||7&&ok" on "&" gives "5||7", "", "ok", so index 2
                                ' is the text. A value with "|" but no "&" has no text and shows
                                ' empty.
                                _strValor = _strValor.Split("&")(2)

                            ElseIf _strValor.Contains("|") Then
                                _strValor = ""
                            End If
                        End If

                        _txtDesc.Text = _strValor
                        _drp.Visible = False
                        _chb.Visible = True
                        _txt_numerico.Visible = False
                        _fec_fecha.Visible = False

                        ' The option part comes before the first "&": "5||7" here, split below
                        ' into "5" and "7" to tick those boxes. Empty pieces such as the trailing
                        ' one in "5||7||" match no item and are ignored.
                        Dim _str_valorMulti() As String = _str_valor.Split("&")
                        _str_valor = _str_valorMulti(0)
                        s_bindControl(e.Row.DataItem("id_atributo"), _chb)

                        Dim _str_coleccion() As String
                        _str_coleccion = Split(_str_valor, "||", -1, CompareMethod.Text)

                        For _int_i As Integer = 0 To _str_coleccion.Length - 1 Step 1
                            If Not _chb.Items.FindByValue(_str_coleccion(_int_i)) Is Nothing Then
                                _chb.Items.FindByValue(_str_coleccion(_int_i)).Selected = True
                            End If
                        Next
                    ' Numbers are shown with the current culture's decimal separator. The extender
                    ' accepts that separator as a valid character.
                    Case enu_tipoAtributo.Numerico
                        Dim _axtextE As AjaxControlToolkit.FilteredTextBoxExtender = e.Row.FindControl("ftbValorNumerico")
                        _axtextE.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

                        _txt.Visible = False
                        _txtDesc.Visible = False
                        _drp.Visible = False
                        _chb.Visible = False
                        _fec_fecha.Visible = False
                        _txt_numerico.Visible = True
                        ' Both "," and "." become the culture separator, e.g. "12.5" shows as
                        ' "12,5" where the separator is a comma.
                        _txt_numerico.Text = _str_valor.Replace(",", CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator).Replace(".", CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)
                        Dim _dec_valor = String.Format("{0:F}", _txt_numerico.Text)

                    Case enu_tipoAtributo.SencibleTexto
                        _txt.Visible = True
                        _txtDesc.Visible = False
                        _drp.Visible = False
                        _chb.Visible = False
                        _txt_numerico.Visible = False
                        _fec_fecha.Visible = False
                        _txt.Text = _str_valor

                    ' Calculated text is displayed read-only and greyed, with its required
                    ' validator turned off so it never blocks the postback.
                    Case enu_tipoAtributo.SencibleTextoCalculado
                        _txt.Visible = True
                        _txt.Style("background") = "rgb(200,200,200)"
                        _txt.Enabled = False
                        _rfv_texto.Enabled = False
                        _txt.ReadOnly = True

                        _txtDesc.Visible = False
                        _drp.Visible = False
                        _chb.Visible = False
                        _txt_numerico.Visible = False
                        _fec_fecha.Visible = False
                        _txt.Text = _str_valor

                    ' Files are looked up through the document record built from a_int_idRegistro.
                    ' When its value has a positive technical report id, the first file in that
                    ' report's folder is linked.
                    Case enu_tipoAtributo.Archivo, enu_tipoAtributo.ImagenPostData
                        Dim _objDocOt As New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)

                        Dim _dtt_equatributo As DataTable

                        _dtt_equatributo = equ_equipoAtributo.f_dttequ_equipoAtributos(" [id_documento.ot] = " & _objDocOt.a_int_id & " and id_atributo = " & e.Row.DataItem("id_atributo") & " ", "", "", web.f_str_empresaActual("equ_equipoAtributo"))
                        If _dtt_equatributo.Rows.Count > 0 AndAlso _dtt_equatributo.Rows(0)("id_reporteTecnico") > 0 Then
                            Dim _dtt_lista_archivos = web.f_dtt_archivosXcarpeta("../../archivos/ort_reporteTecnico/" & _dtt_equatributo.Rows(0)("id_reporteTecnico"), Nothing)
                            If _dtt_lista_archivos.Rows.Count > 0 Then
                                _archivoLink.Visible = True
                                _archivoLink.Text = _dtt_lista_archivos.Rows(0)("archivo")
                                _archivoLink.NavigateUrl = _dtt_lista_archivos.Rows(0)("link")
                            End If
                        End If

                        _txt.Visible = False
                        _txtDesc.Visible = False
                        _drp.Visible = False
                        _chb.Visible = False
                        _txt_numerico.Visible = False
                        _fec_fecha.Visible = False

                    Case enu_tipoAtributo.Texto
                        _txt.Visible = True
                        _txtDesc.Visible = False
                        _txt.TextMode = TextBoxMode.MultiLine
                        _txt.CssClass = "txt_largo"
                        _drp.Visible = False
                        _chb.Visible = False
                        _txt_numerico.Visible = False
                        _fec_fecha.Visible = False
                        _txt.Text = _str_valor
                    Case enu_tipoAtributo.ImagenPostData, enu_tipoAtributo.Archivo
                        _txt.Visible = False
                        _chb.Visible = False

                        _txt.Visible = False
                        _drp.Visible = False
                        _chb.Visible = False
                        _txt_numerico.Visible = False
                        _fec_fecha.Visible = False
                    Case Else
                        _txt.Visible = False
                        _chb.Visible = False

                        _txt.Visible = False
                        _drp.Visible = False
                        _chb.Visible = False
                        _txt_numerico.Visible = False
                        _fec_fecha.Visible = False
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills a drop-down with the attribute's options in their stored order, text from
    ''' opcionAtributo and value from the option id.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_drp As DropDownList)
        p_drp.DataSource = samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_drp.DataTextField = "opcionatributo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        ' The placeholder value "0" is what saving stores when no option is chosen, and it matches
        ' unset rows on reload.
        p_drp.Items.Insert(0, New ListItem(res_controles.seleccioneLista, "0"))
    End Sub

    ''' <summary>
    ''' Checkbox variant: same options and order, but no placeholder item, since unticking
    ''' everything means no selection.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_chb As CheckBoxList)
        Dim _dttOpcionAtributo As DataTable = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_chb.DataSource = _dttOpcionAtributo
        p_chb.DataValueField = "id"
        p_chb.DataTextField = "opcionatributo"
        p_chb.DataBind()
    End Sub

    ''' <summary>
    ''' Saves every grid row and appends all status texts to the message label. Then it reloads the
    ''' grid so the rows show what is now stored.
    ''' </summary>
    Protected Sub btiAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        Dim _str_estado As String = ""

        For Each _filaGrilla As GridViewRow In dtlDatos.Rows
            _str_estado &= f_str_guardarDato(_filaGrilla, Me.m_int_idChecList)
        Next
        lbl_mensaje.Text &= _str_estado


        s_seleccionarGrilla()
    End Sub

    ''' <summary>
    ''' Saves one row and returns the insert or update status. Multi-select rows write their status
    ''' straight to lbl_mensaje and return an empty string.
    ''' </summary>
    Public Function f_str_guardarDato(p_fila As GridViewRow, p_int_check As Integer) As String
        Dim _txt As TextBox = p_fila.FindControl("txtValor")

        Dim _txtDesc As TextBox = p_fila.FindControl("txtDescList")
        Dim _drp As DropDownList = p_fila.FindControl("drpValor")
        Dim _chb As CheckBoxList = p_fila.FindControl("chbValores")
        Dim _txt_numerico As TextBox = p_fila.FindControl("txtValorNumerico")

        Dim _tdSeccionGrilla As HtmlTableCell = p_fila.FindControl("tdSeccion")
        Dim _lblIdAtributo As Label = p_fila.FindControl("lblIdAtributo")

        Dim _fec_fecha As controles_general_fechaAvanzada = p_fila.FindControl("fecValor")
        Dim _fechaTomaDato As controles_general_fechaAvanzada = p_fila.FindControl("fecTomaDato")

        Dim _objequ_equipoAtributo As equ_equipoAtributo

        Dim _str_estado As String = ""
        ' An empty attribute label marks a section header, which saves nothing.
        If _lblIdAtributo.Text <> "" Then
            ' A missing or early take date is stored as the sentinel date; the check after saving
            ' clears the control again.
            If _fechaTomaDato.FechaSeleccionada <= "01/01/1900" Then
                _fechaTomaDato.FechaSeleccionada = "01/01/1900"
            End If
            Dim _obj_idRegistro As Object = Nothing
            ' The key comes from DataKeys by row index. A null key, as on rows with no stored
            ' value, makes a new record instead of loading one.
            If p_fila.RowIndex >= 0 AndAlso p_fila.RowIndex < dtlDatos.DataKeys.Count Then
                _obj_idRegistro = dtlDatos.DataKeys(p_fila.RowIndex).Value
            End If
            If _obj_idRegistro IsNot Nothing AndAlso Not IsDBNull(_obj_idRegistro) Then
                _objequ_equipoAtributo = New equ_equipoAtributo(CInt(_obj_idRegistro), web.f_int_usuarioActual())
            Else
                _objequ_equipoAtributo = New equ_equipoAtributo(web.f_int_usuarioActual())
            End If

            _objequ_equipoAtributo.a_int_id_atributo = _lblIdAtributo.Text
            _objequ_equipoAtributo.a_int_id_equipo = Me.m_int_idEquipo
            _objequ_equipoAtributo.a_int_id_documento_ot = 0
            _objequ_equipoAtributo.a_int_id_pruebaCheckList = p_int_check
            _objequ_equipoAtributo.a_dat_fecha_ff = _fechaTomaDato.FechaSeleccionada
            ' Later visible controls overwrite earlier ones. Binding shows only one text input per
            ' type, except list types, where txtDesc supplies the text and the drop-down the
            ' option.
            If _txt.Visible = True Then
                _objequ_equipoAtributo.a_str_equipoAtributo = _txt.Text
            End If
            If _txtDesc.Visible = True Then
                _objequ_equipoAtributo.a_str_equipoAtributo = _txtDesc.Text
            End If
            ' A non-numeric selection is stored as option 0.
            If _drp.Visible = True Then
                _objequ_equipoAtributo.a_int_id_opcionAtributo = IIf(IsNumeric(_drp.SelectedValue), _drp.SelectedValue, 0)
            End If
            If _txt_numerico.Visible = True Then
                _objequ_equipoAtributo.a_str_equipoAtributo = _txt_numerico.Text
            End If
            If _fec_fecha.Visible = True Then
                _objequ_equipoAtributo.a_str_equipoAtributo = _fec_fecha.FechaSeleccionada
            End If
            If _chb.Visible = True Then
                ' The cache lives in a plain field, not ViewState, so it is loaded once per
                ' postback and shared by every multi-select row saved during that click.
                If Me.m_dtt_atributosEquipo Is Nothing Then
                    Me.m_dtt_atributosEquipo = equ_equipoAtributo.f_dttequ_equipoAtributos("[id_documento.ot]=" & Me.a_int_idRegistro & " and id_equipo=" & Me.m_int_idEquipo & " and id_pruebaCheckList=" & p_int_check, "", "id,id_opcionatributo", web.f_str_empresaActual("equ_equipo"))
                End If
                s_guardarMultipleSeleccion(_chb, _lblIdAtributo.Text, _fechaTomaDato.FechaSeleccionada, p_int_check, _txtDesc.Text)

            Else
                ' An id of 0 means no stored record was loaded, so the row is inserted; otherwise
                ' the loaded record is updated.
                If _objequ_equipoAtributo.a_int_id = 0 Then
                    _str_estado = _objequ_equipoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipoAtributo"), Nothing)
                Else
                    _str_estado = _objequ_equipoAtributo.f_strActualizar(Nothing)
                End If
            End If
            ' Clears the sentinel date from the control so it shows empty instead of the
            ' placeholder.
            If _fechaTomaDato.FechaSeleccionada <= "01/01/1900" Then
                _fechaTomaDato.FechaSeleccionada = Nothing
            End If
        End If

        Return _str_estado
    End Function

    ''' <summary>
    ''' Stored rows for this document, equipment and checklist. They are filled lazily by
    ''' f_str_guardarDato and used by s_guardarMultipleSeleccion to match checkbox items to existing
    ''' records by option id.
    ''' </summary>
    Private m_dtt_atributosEquipo As DataTable

    ''' <summary>
    ''' Syncs stored records with the ticked boxes. With 5 and 7 stored and 7 and 9 now ticked, 7 is
    ''' updated and reactivated, 9 is inserted and 5 is deactivated. Only the first stored row per
    ''' option is considered.
    ''' </summary>
    Private Sub s_guardarMultipleSeleccion(p_chb As CheckBoxList, p_int_idAtributo As Integer, p_dat_fechaTomaDato As DateTime, p_int_check As Integer, p_str_text As String)
        Dim _objequ_equipoAtributo As equ_equipoAtributo
        Dim _lst_idEliminar As New ArrayList
        Dim _dtv_equipoAtributo As New DataView(Me.m_dtt_atributosEquipo)

        For Each _chb_equipoAtributo As ListItem In p_chb.Items
            ' Matches stored records to this checkbox by option id.
            _dtv_equipoAtributo.RowFilter = "id_opcionatributo=" & _chb_equipoAtributo.Value
            If _chb_equipoAtributo.Selected Then
                If _dtv_equipoAtributo.Count = 0 Then
                    _objequ_equipoAtributo = New equ_equipoAtributo(0, web.f_int_usuarioActual)
                    _objequ_equipoAtributo.a_int_id_atributo = p_int_idAtributo
                    _objequ_equipoAtributo.a_int_id_equipo = Me.m_int_idEquipo
                    _objequ_equipoAtributo.a_int_id_opcionAtributo = _chb_equipoAtributo.Value
                    _objequ_equipoAtributo.a_dat_fecha_ff = p_dat_fechaTomaDato
                    _objequ_equipoAtributo.a_int_id_documento_ot = Me.a_int_idRegistro
                    _objequ_equipoAtributo.a_int_id_pruebaCheckList = p_int_check
                    _objequ_equipoAtributo.a_str_equipoAtributo = p_str_text 'inserto los valores que cambiaron
                    lbl_mensaje.Text &= _objequ_equipoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"), Nothing)
                Else
                    ' An existing option gets the new date and text, then is reactivated in case
                    ' an earlier save deactivated it.
                    _objequ_equipoAtributo = New equ_equipoAtributo(_dtv_equipoAtributo.Item(0)("id"), web.f_int_usuarioActual)
                    _objequ_equipoAtributo.a_dat_fecha_ff = p_dat_fechaTomaDato
                    _objequ_equipoAtributo.a_str_equipoAtributo = p_str_text 'inserto los valores que cambiaron
                    lbl_mensaje.Text &= _objequ_equipoAtributo.f_strActualizar(Nothing)
                    _objequ_equipoAtributo.a_bol_active = True
                    lbl_mensaje.Text &= _objequ_equipoAtributo.f_strActivar(Nothing)
                End If
            Else
                ' Unticked options are only collected here and deactivated after the loop, not
                ' deleted.
                If _dtv_equipoAtributo.Count > 0 Then
                    _lst_idEliminar.Add(_dtv_equipoAtributo.Item(0)("id"))
                End If
            End If
        Next
        ' Each collected id is loaded and marked inactive, so it is hidden from the checklist on
        ' reload.
        For Each _int_idEliminar As Integer In _lst_idEliminar
            _objequ_equipoAtributo = New equ_equipoAtributo(_int_idEliminar, web.f_int_usuarioActual)
            _objequ_equipoAtributo.a_bol_active = False
            lbl_mensaje.Text &= _objequ_equipoAtributo.f_strActivar(Nothing)
        Next
    End Sub
End Class
End Namespace
