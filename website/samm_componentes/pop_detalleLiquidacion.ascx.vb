' Shows a settlement detail popup. The parameter string is passed to
' Miscelanea.ConvertXMLToDataSet, the resulting DataSet is kept in ViewState, and its
' "detalleliquidacion" table is bound to grd_detalle. s_establecerParametro is the entry point,
' Page_Init rebuilds the data from the stored parameter on a postback, and paging rebinds from the
' kept DataSet.
Imports samm_logica
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Class controles_alq_pop_detalleLiquidacion
    Inherits samm_componentes.Componente

    ''' <summary>
    ''' Kept in ViewState so paging postbacks can rebind without the parameter being sent again; it
    ''' is Nothing until s_establecerParametro has run.
    ''' </summary>
    Private Property a_dts_detalles As DataSet
        Get
            Return Me.ViewState("a_dts_detalles")
        End Get
        Set(value As DataSet)
            Me.ViewState("a_dts_detalles") = value
        End Set
    End Property

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        ' ViewState is restored only after Init, so on a postback this finds Nothing and the
        ' DataSet is rebuilt from the parameter kept on a_obj_pop.
        If (Me.IsPostBack) Then
            If (Me.a_dts_detalles Is Nothing) Then
                'recargar el dataset para que todo funcione 
                Me.s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str

        Me.a_dts_detalles = Miscelanea.ConvertXMLToDataSet(p_str)
        s_cargarGrilla()
    End Sub

    Private Sub s_cargarGrilla()

        If (Not Me.a_dts_detalles Is Nothing) Then
            For Each cod_dcf As DataControlField In Me.grd_detalle.Columns
                ' A header written as "resource,key" is replaced by the looked-up text, so
                ' "res_metadata,campo" becomes the text of that key; headers without a comma are
                ' left as they are.
                If (cod_dcf.HeaderText.Contains(",")) Then

                    cod_dcf.HeaderText = Aplicacion.f_str_textoRecurso(cod_dcf.HeaderText.Split(CChar(","))(0), cod_dcf.HeaderText.Split(CChar(","))(1))

                End If
            Next
            Me.grd_detalle.DataSource = Me.a_dts_detalles.Tables("detalleliquidacion")
            Me.grd_detalle.DataBind()
        End If

    End Sub


    Protected Sub grd_detalle_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_detalle.PageIndexChanging
        Me.grd_detalle.PageIndex = e.NewPageIndex
        s_cargarGrilla()
    End Sub


End Class
End Namespace
