' Shows the charges of a rental in a two-level grid. The parameter string becomes a DataSet kept
' in ViewState, and its "repuesto" table fills the outer grd_detalleCobro. For each outer row,
' RowDataBound binds the nested grd_detalle to the "cobro" rows of that detail and puts their
' total in its footer. Page_Init rebuilds the DataSet from the stored parameter on a postback, and
' paging rebinds the outer grid, which in turn rebinds every nested grid.
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Class controles_alq_pop_detallecobro
    Inherits samm_componentes.Componente

    Private Property a_dts_detalles As DataSet
        Get
            Return Me.ViewState("a_dts_detalles")
        End Get
        Set(value As DataSet)
            Me.ViewState("a_dts_detalles") = value
        End Set
    End Property


    Private Sub s_cargarGrilla()

        If (Not Me.a_dts_detalles Is Nothing) Then
            ' Outer rows come from "repuesto", and each must carry the detail id that RowDataBound
            ' reads back through hdd_iddetalle.
            Me.grd_detalleCobro.DataSource = Me.a_dts_detalles.Tables("repuesto")
            Me.grd_detalleCobro.DataBind()
        End If

    End Sub

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        Me.a_dts_detalles = Miscelanea.ConvertXMLToDataSet(p_str)
        s_cargarGrilla()
    End Sub

    Protected Sub grd_detalleCobro_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_detalleCobro.PageIndexChanging
        Me.grd_detalleCobro.PageIndex = e.NewPageIndex
        s_cargarGrilla()
    End Sub

    ''' <summary>
    ''' Runs once per outer row, but only data rows are handled; header and footer rows are skipped.
    ''' </summary>
    Protected Sub grd_detalleCobro_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_detalleCobro.RowDataBound

        If (e.Row.RowType = DataControlRowType.DataRow) Then
            Dim l_dbl_total As Double = 0
            Dim hdd_iddetalle As HiddenField = e.Row.FindControl("hdd_iddetalle")
            Dim lblgrilla As GridView = e.Row.FindControl("grd_detalle")
            ' These labels sit inside the row template, so they are set for every row rather than
            ' once.
            CType(e.Row.FindControl("lbl_telemento"), Label).Text = Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "elemento")
            CType(e.Row.FindControl("lbl_tcodigo"), Label).Text = Aplicacion.f_str_textoRecurso("res_metadata", "cat_catalogo_codigoinventario")
            CType(e.Row.FindControl("lbl_tdespacho"), Label).Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff")
            CType(e.Row.FindControl("lbl_tdevolucion"), Label).Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_detallealquiler_fechadevolucion_ff")

            For Each cod_dcf As DataControlField In lblgrilla.Columns
                If (cod_dcf.HeaderText.Contains(",")) Then

                    cod_dcf.HeaderText = Aplicacion.f_str_textoRecurso(cod_dcf.HeaderText.Split(CChar(","))(0), cod_dcf.HeaderText.Split(CChar(","))(1))

                End If
            Next

            ' Without a "cobro" table the nested grid stays unbound and no total is shown.
            If Not Me.a_dts_detalles.Tables("cobro") Is Nothing Then
                ' A hidden value of 15 gives "id_detallealquiler=15", so only that detail's
                ' charges remain. The filter sits on the shared DefaultView and is replaced by the
                ' next row.
                Me.a_dts_detalles.Tables("cobro").DefaultView.RowFilter = "id_detallealquiler=" & hdd_iddetalle.Value
                For Each rw As DataRow In Me.a_dts_detalles.Tables("cobro").DefaultView.ToTable.Rows
                    ' Each total is rounded to 2 decimals before it is added, so 1.234 and 2.346
                    ' sum as 1.23 + 2.35 = 3.58.
                    l_dbl_total += Math.Round(CDbl(rw("total")), 2)
                Next

                lblgrilla.DataSource = Me.a_dts_detalles.Tables("cobro").DefaultView.ToTable
                lblgrilla.DataBind()

                ' The label can be set only when the nested grid renders a footer that contains
                ' lbl_total.
                If Not lblgrilla.FooterRow Is Nothing AndAlso Not lblgrilla.FooterRow.FindControl("lbl_total") Is Nothing Then

                    ' FormatCurrency uses the current culture's currency format.
                    CType(lblgrilla.FooterRow.FindControl("lbl_total"), Label).Text = FormatCurrency(Math.Round(l_dbl_total, 2), 2)

                End If

            End If

        End If


    End Sub

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        If (Me.IsPostBack) Then
            If (Me.a_dts_detalles Is Nothing) Then
                'recargar el dataset para que todo funcione 
                Me.s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub
End Class
End Namespace
