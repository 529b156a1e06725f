' Edits the planned duration of each support row of one document, chosen by a numeric d query
' value, and rejects edits whose total exceeds the document's planned quantity. Init stores the id
' and builds the tabs and grid headers. Every Load recomputes both database totals, and the first
' Load binds the grid. Accept collects the typed values, rejects the whole batch if their sum is
' too large, and otherwise saves each row and rebinds. Row binding sums column 7 for the footer.
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class forms_doc_incentivos
    Inherits FormularioASPX

    Private Property a_int_idDocumento() As Integer
        Get
            Return ViewState("a_int_idDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' Fields are reset to -1 on each request; they stay -1 when s_totalizarCantidades finds no
    ''' non-null sum.
    ''' </summary>
    Private m_dbl_cantidadDocumento As Double = -1
    Private m_dbl_cantidadIncentivos As Double = -1

    Private m_dbl_sumaTiempo As Double = -1
    Private m_str_mensajeCruce As String = "$Atención: incentivos mayores a la planeación" 'evaluación de tiempos
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Without a numeric d the id stays unset, so Load skips the totals and the grid binding.
        If Request.QueryString("d") <> "" And IsNumeric(Request.QueryString("d")) Then
            s_inicializarControles()
        End If

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Load runs before the accept click handler, so bln_guardarGrilla compares against freshly
        ' computed totals.
        If a_int_idDocumento > 0 Then
            s_totalizarCantidades()
            If Not Page.IsPostBack Then
                s_enlazarSoportes(Request.QueryString("d"))
            End If
        End If
        popup = popup1
    End Sub

    Protected Sub grvSoporte_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grvSoporte.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            ' The header row is bound first, so the sum restarts on every DataBind.
            m_dbl_sumaTiempo = 0
        End If
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' The key filter receives the current culture's decimal separator, so typed numbers
            ' use the same separator that CDbl parses on save.
            CType(e.Row.FindControl("txtCantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" _
                        & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            m_dbl_sumaTiempo += e.Row.Cells(7).Text
        End If
        If e.Row.RowType = DataControlRowType.Footer Then
            e.Row.Cells(2).Text = m_dbl_cantidadDocumento
            e.Row.Cells(3).Text = m_dbl_cantidadIncentivos
            e.Row.Cells(7).Text = m_dbl_sumaTiempo
        End If
    End Sub

    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        If bln_guardarGrilla() Then
            s_enlazarSoportes(a_int_idDocumento)
        End If
    End Sub

    Private Function bln_guardarGrilla() As Boolean
        Dim str_msgAccion As String = ""
        Dim txt As TextBox


        Dim dtc_valoresSoporte As New Dictionary(Of Integer, Double)
        Dim dbl_valoresSoporte As Double = 0

        For Each fla_Grilla As GridViewRow In grvSoporte.Rows
            txt = CType(fla_Grilla.FindControl("txtCantidad"), TextBox)
            If txt.Text <> "" Then
                ' Rows are keyed by the grid data key "id", which is set in s_enlazarSoportes;
                ' blank boxes are left out entirely.
                dtc_valoresSoporte.Add(CInt(grvSoporte.DataKeys(fla_Grilla.RowIndex).Item(0)), CDbl(txt.Text))
                dbl_valoresSoporte += CDbl(txt.Text)
            End If
        Next

        ' All or nothing: with a document quantity of 10, entries 4 and 8 sum to 12 and the
        ' message shows an excess of 2, with nothing saved.
        If dbl_valoresSoporte <= m_dbl_cantidadDocumento Then
            For Each par As KeyValuePair(Of Integer, Double) In dtc_valoresSoporte
                Dim doc_soporteItem As New capadatos.samm_datos.doc_soporteItemDocumento(par.Key, f_int_usuarioActual)

                doc_soporteItem.a_dbl_duracionPlaneada = par.Value
                ' Each update's returned text is appended, so any non-empty result makes the
                ' function return False.
                str_msgAccion &= doc_soporteItem.f_strActualizar(Nothing)
            Next
            ' Refreshes the totals after saving so the warning and footer shown on rebind reflect
            ' the new values.
            s_totalizarCantidades()
        Else
            str_msgAccion = m_str_mensajeCruce & ": " & (dbl_valoresSoporte - m_dbl_cantidadDocumento).ToString
        End If
        lblMensaje.Text = str_msgAccion
        Return str_msgAccion = ""
    End Function

    Private Sub s_totalizarCantidades()
        ' Sums the planned quantity of the document's items that have at least one support row.
        Dim dtt_temporal As DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id in(select id_itemdocumento from view_doc_soporteitemdocumento where doc_itemdocumento_id_documento=" & a_int_idDocumento & ")", "1", "sum(cantidadPlaneado)", f_str_empresaActual("doc_itemDocumento"))
        ' A sum over no rows comes back as DBNull, which leaves the field at -1.
        If dtt_temporal.Rows.Count > 0 AndAlso Not samm_logica.Miscelanea.f_bol_esDBNULL(dtt_temporal.Rows(0).Item(0).GetType) Then
            m_dbl_cantidadDocumento = dtt_temporal.Rows(0).Item(0)
        End If

        ' Only positive planned durations count toward the incentive total.
        dtt_temporal = capadatos.samm_datos.doc_soporteItemDocumento.f_dttdoc_soporteItemDocumentos("doc_itemdocumento_id_documento=" & a_int_idDocumento, "1", "sum(case when duracionPlaneada>0 then duracionPlaneada else 0 end)", f_str_empresaActual("doc_itemDocumento"))
        If dtt_temporal.Rows.Count > 0 AndAlso Not samm_logica.Miscelanea.f_bol_esDBNULL(dtt_temporal.Rows(0).Item(0).GetType) Then
            m_dbl_cantidadIncentivos = dtt_temporal.Rows(0).Item(0)
        End If
    End Sub

    Private Sub s_inicializarControles()
        lblTitulo.Text = f_str_textoDesdeArchivoRecurso("res_titulopagina", "forms_doc_incentivos")
        Page.Title = lblTitulo.Text
        ' Must be set before s_crearTabs, because the tab link parameters embed this id.
        a_int_idDocumento = Request.QueryString("d")
        s_crearTabs()

        grvSoporte.Columns(0).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_catalogo_codigo")
        grvSoporte.Columns(1).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_itemdocumento")
        grvSoporte.Columns(2).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_cantidadplaneado")
        grvSoporte.Columns(3).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_soporteitemdocumento_duracionplaneada")
        grvSoporte.Columns(4).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_soporteitemdocumento_periodo")
        grvSoporte.Columns(5).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_soporteitemdocumento_id_usuario")
        grvSoporte.Columns(6).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "seg_usuario_nombre")
        grvSoporte.Columns(7).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "ort_programacion_duracion")

    End Sub

    Private Sub s_crearTabs()
        ' Each entry is "tab,d=id" ending in "|"; for id 42 this gives
        ' "itemDocumento,d=42|quienPaga,d=42|".
        Tabs.a_str_parametrosLink = "itemDocumento,d=" & a_int_idDocumento & "|quienPaga,d=" & a_int_idDocumento & "|"
        Tabs.s_enlazar()
        Tabs.a_str_tabActivo = "incentivos"
    End Sub

    Private Sub s_evaluarPeriodo(ByRef p_dtt As DataTable)
        For Each fila As DataRow In p_dtt.Rows
            ' A row is open when its yyyyMM period matches the date six days ago, so during the
            ' first six days of a month the previous month is still open.
            fila.Item("abierto") = fila.Item("mes") = Format(Now.AddDays(-6), "yyyyMM")
            If fila.Item("abierto") Then
                ' A non-negative stored amount wins; otherwise open rows fall back to their share
                ' of the plan, and closed rows get 0. For example, with cantidad -1 and planeado
                ' 5, an open row shows 5 and a closed row shows 0.
                fila.Item("planeadoItem") = IIf(fila.Item("cantidad") >= 0, fila.Item("cantidad"), fila.Item("planeado"))
            Else
                fila.Item("planeadoItem") = IIf(fila.Item("cantidad") >= 0, fila.Item("cantidad"), 0)
            End If
        Next
    End Sub


    Private Sub s_enlazarSoportes(ByVal p_int_idDocumento As Integer)
        ' The planeado column splits the item's planned quantity across its active support rows,
        ' for example 12 over 3 rows gives 4; abierto and planeadoItem are placeholders filled by
        ' s_evaluarPeriodo.
        Dim dtt_temporal As DataTable = capadatos.samm_datos.doc_soporteItemDocumento.f_dttdoc_soporteItemDocumentos("doc_itemdocumento_id_documento=" & p_int_idDocumento, "", "id,(select catalogo_codigo from cat_catalogo A where A.id=doc_itemdocumento_id_catalogo) as codigo,doc_itemdocumento_itemdocumento as catalogo, doc_itemdocumento_cantidadPlaneado/(select count(id) from doc_soporteitemdocumento B where B.active=1 and B.id_itemdocumento=view_doc_soporteitemdocumento.id_itemdocumento) as planeado, periodo as mes, seg_usuario_usuario_codigo as tecnico, seg_usuario_nombre as nombre, null as abierto, 0.0 as planeadoItem, duracionPlaneada as cantidad, duracionEjecutada as tiempo", f_str_empresaActual("doc_soporteItemDocumento"))
        s_evaluarPeriodo(dtt_temporal)
        grvSoporte.DataKeyNames = New String() {"id"}
        grvSoporte.DataSource = dtt_temporal
        grvSoporte.DataBind()
        imbAceptar.Visible = dtt_temporal.Rows.Count > 0
        ' Shows the warning whenever the saved incentive total already exceeds the document
        ' quantity.
        If m_dbl_cantidadDocumento < m_dbl_cantidadIncentivos Then
            lblMensaje.Text = m_str_mensajeCruce
        Else
            lblMensaje.Text = ""
        End If
    End Sub


End Class
End Namespace
