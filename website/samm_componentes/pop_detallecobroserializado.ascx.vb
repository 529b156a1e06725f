' Shows charges for serialized equipment grouped by unit. The parameter string becomes a DataSet
' kept in ViewState. s_cargarGrilla lists each distinct unit from its "cobroSerializado" table in
' grd_detalleCobro, and RowDataBound fills each row's nested grd_detalle with that unit's charges
' from the same table. Page_Init rebuilds the DataSet from the stored parameter on a postback, and
' paging calls s_cargarGrilla again.
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Class controles_pop_detallecobroserializado
    Inherits samm_componentes.Componente

    Private Property a_dts_detalles As DataSet
        Get
            Return Me.ViewState("a_dts_detalles")
        End Get
        Set(value As DataSet)
            Me.ViewState("a_dts_detalles") = value
        End Set
    End Property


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

    Protected Sub grd_detalleCobro_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_detalleCobro.RowDataBound

        If (e.Row.RowType = DataControlRowType.DataRow) Then
            ' Holds the unit id bound to the outer row and is the key used to pick the nested
            ' rows.
            Dim hdd_idequipo As HiddenField = e.Row.FindControl("hdd_idequipo")
            Dim lblgrilla As GridView = e.Row.FindControl("grd_detalle")

            CType(e.Row.FindControl("lbl_telemento"), Label).Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_equipo")
            CType(e.Row.FindControl("lbl_tcodigo"), Label).Text = Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_equipo_serial")

            For Each cod_dcf As DataControlField In lblgrilla.Columns
                If (cod_dcf.HeaderText.Contains(",")) Then

                    cod_dcf.HeaderText = Aplicacion.f_str_textoRecurso(cod_dcf.HeaderText.Split(CChar(","))(0), cod_dcf.HeaderText.Split(CChar(","))(1))

                End If
            Next

            If Not Me.a_dts_detalles.Tables("cobroSerializado") Is Nothing Then
                ' A hidden value of 7 keeps only the charge rows with id_equipo 7. The filter
                ' stays on the shared DefaultView until the next row replaces it.
                Me.a_dts_detalles.Tables("cobroSerializado").DefaultView.RowFilter = "id_equipo=" & hdd_idequipo.Value

                lblgrilla.DataSource = Me.a_dts_detalles.Tables("cobroSerializado").DefaultView.ToTable
                lblgrilla.DataBind()


            End If

        End If


    End Sub

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        If (Me.IsPostBack) Then
            ' ViewState is restored only after Init, so on a postback the DataSet is rebuilt here
            ' from the stored parameter.
            If (Me.a_dts_detalles Is Nothing) Then
                'recargar el dataset para que todo funcione 
                Me.s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub

    Private Sub s_cargarGrilla()

        ' Both the DataSet and its "cobroSerializado" table must exist, or the grid is left
        ' unbound.
        If (Not Me.a_dts_detalles Is Nothing AndAlso Not Me.a_dts_detalles.Tables("cobroSerializado") Is Nothing) Then
            ' ToTable(True, ...) keeps distinct id_equipo, equipo and serial triples, so three
            ' charge rows for the same unit give a single outer row.
            Me.grd_detalleCobro.DataSource = Me.a_dts_detalles.Tables("cobroSerializado").DefaultView.ToTable(True, "id_equipo", "equipo", "serial")
            Me.grd_detalleCobro.DataBind()
        End If

    End Sub

End Class
End Namespace
