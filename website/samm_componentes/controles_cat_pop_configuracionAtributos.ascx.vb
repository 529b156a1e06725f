Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica.Miscelanea

Namespace samm_componentes
Partial Class controles_cat_pop_configuracionAtributos
    Inherits Componente

#Region "Eventos"

    ''' <summary>
    ''' Cuando de clickea al boton aceptar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Only a save with no row errors raises the accept event, so the popup stays open on
        ' failure.
        If f_bol_guardar() Then
            ' envia el mensaje de que todo ha salido bien
            MyBase.OnAceptar(Me, New CommandEventArgs("pop_configuracionAtributos", True))
        End If
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' CInt throws if the parameter is not numeric.
        a_int_idRegistro = CInt(p_str)

        s_enlazarConfiguracionAtributos()
    End Sub

#End Region

#Region "Metodos Locales"

    ''' <summary>
    ''' enlazar los atributos con el grip view 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_enlazarConfiguracionAtributos()

        'hace el grid visible
        gri_atributos.Visible = True

        'trae los atributos existentes 
        Dim Dt_atributos As DataTable = samm_datos.cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos( _
                                                     "active=1 and [id_catalogo.equipo]=" & a_int_idRegistro & " and cat_atributo_id_tipoatributo=" & 2 & " and cat_atributo_esvariable='true'", "", "", _
                                                     IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo"), website.samm_web.web.f_str_empresaActual(), ""))

        'coloca los atributos existentes en la tabla 
        gri_atributos.DataSource = Dt_atributos
        ' The grid lists only active variable attributes of attribute type 2 for this catalogue.
        ' The company filter applies only when the catalogue table is multi-company.
        gri_atributos.DataBind()

    End Sub


    ''' <summary>
    ''' recoge los datos de la tabla para generar el cambio de los atributos 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_bol_guardar() As Boolean

        ' Errors are collected across all rows. A failing row does not stop later rows, so part of
        ' the grid can be saved while the result still reports failure.
        Dim str_error As String = ""

        For Each row As GridViewRow In gri_atributos.Rows
            ' CInt throws if the id label is empty.
            Dim int_id As Integer = CInt(CType(row.FindControl("lblId"), Label).Text)

            If int_id > 0 Then

                Dim atributo As New samm_datos.cat_catalogo_equipo_atributo(int_id, website.samm_web.web.f_int_usuarioActual())

                atributo.a_bol_bloquearCierreOT = CType(row.FindControl("chb_cierreot"), CheckBox).Checked
                ' CDbl throws on an empty or non-numeric box, and the rows after it are not saved.
                atributo.a_dbl_ValorMaximo = CDbl(CType(row.FindControl("txt_valorMaximo"), TextBox).Text)
                atributo.a_dbl_valorMinimo = CDbl(CType(row.FindControl("txt_valorMinimo"), TextBox).Text)

                ' actualiza el atributo
                str_error &= atributo.f_strActualizar(Nothing)

            End If 'int_id > 0
        Next

        'muestra el mensaje de error 
        If Not str_error = "" Then
            ' The detailed errors from each update are replaced by one generic message.
            lbl_mensaje.Text = website.Resources.res_mensajes.errorGuardar
            Return False
        Else
            ' This clears any error left from an earlier attempt.
            lbl_mensaje.Text = ""
            Return True
        End If
    End Function

    ''' <summary>
    ''' Cuando se enlaza la tabla de datos 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub gri_atributos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gri_atributos.RowDataBound
        ' Header and footer rows have no value boxes, so only data rows get the keypress filter.
        If e.Row.RowType = DataControlRowType.DataRow Then
            'convertir a numero double
            CType(e.Row.FindControl("txt_valorminimo"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txt_valormaximo"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If


    End Sub

#End Region

End Class
End Namespace
