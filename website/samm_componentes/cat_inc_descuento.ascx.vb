' Lets the user set a discount percentage per catalog type for one price list and save it. The
' grid shows the list's stored catalog-type rows, or every catalog type with an empty percentage
' when none are stored yet. The ViewState flag records which case was bound, and s_guardar reads
' it to choose between inserting new rows and updating stored rows by id. A blank percentage box
' is stored as an inactive row with percentage 0.
Imports website.samm_web

'''<summary>
''' Componente de usuario .
'''</summary>
Namespace samm_componentes
Partial Class controles_cat_inc_descuento
    Inherits Componente
    ''' <summary>
    ''' Kept in ViewState so the mode chosen at bind time survives the postback of the save click;
    ''' an unset entry reads as Nothing and converts to False, so a save before any bind takes the
    ''' update path.
    ''' </summary>
    Private Property m_bol_primeraVez As Boolean
        Get
            Return ViewState("m_bol_primeraVez")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_primeraVez") = value
        End Set
    End Property

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' An id of zero or less means no price list is loaded, so the grid and accept button are
        ' hidden and nothing is queried.
        If p_id > 0 Then
            s_enlazarGrilla()
            grd_tipocatalogo.Visible = True
            bti_aceptar.Visible = True
        Else
            grd_tipocatalogo.Visible = False
            bti_aceptar.Visible = False
        End If
    End Sub
    Private Sub s_enlazarGrilla()
        Dim l_dttTipoCatalogoListaPrecios As DataTable
        l_dttTipoCatalogoListaPrecios = capadatos.samm_datos.cat_tipoCatalogo_listaPrecio.f_dttcat_tipoCatalogo_listaPrecios("id_listaprecio=" & a_int_idRegistro, "", "id,active,id_tipocatalogo,cat_tipocatalogo_tipocatalogo,porcentaje", website.samm_web.web.f_str_empresaActual("cat_listaprecio"))
        grd_tipocatalogo.DataSource = l_dttTipoCatalogoListaPrecios
        grd_tipocatalogo.DataBind()
        ' No stored rows for this list means first use, so the grid falls back to the full catalog
        ' type list and one row per type can be inserted.
        If grd_tipocatalogo.Rows.Count = 0 Then
            s_crargarTiposCatalogo()
        Else
            m_bol_primeraVez = False
        End If
    End Sub
    Private Sub s_crargarTiposCatalogo()
        m_bol_primeraVez = True
        Dim l_dttTipoCatalogo As DataTable
        l_dttTipoCatalogo = capadatos.samm_datos.cat_tipoCatalogo.f_dttcat_tipoCatalogos("", "", "id,active,tipocatalogo as cat_tipocatalogo_tipocatalogo", website.samm_web.web.f_str_empresaActual("cat_tipocatalogo"))
        l_dttTipoCatalogo.Columns.Add(New DataColumn("porcentaje"))
        grd_tipocatalogo.DataSource = l_dttTipoCatalogo
        grd_tipocatalogo.DataBind()
    End Sub
    Private Sub s_guardar()
        If m_bol_primeraVez = True Then
            Dim l_dato As New capadatos.samm_datos.cat_tipoCatalogo_listaPrecio(f_int_usuarioActual())
            For Each l_gvr As GridViewRow In grd_tipocatalogo.Rows
                Dim l_str_porcentaje As String = CType(l_gvr.FindControl("txt_porcentaje"), TextBox).Text
                If l_str_porcentaje <> "" Then
                    l_dato.a_bol_active = True
                    l_dato.a_dbl_porcentaje = CDbl(l_str_porcentaje)
                Else
                    l_dato.a_bol_active = False
                    l_dato.a_dbl_porcentaje = 0
                End If
                l_dato.a_int_id_listaPrecio = a_int_idRegistro
                ' In this branch the grid rows come from the catalog-type query, so the label is
                ' read as the catalog type id, while in the update branch it is the link row id.
                l_dato.a_int_id_tipoCatalogo = CInt(CType(l_gvr.FindControl("lbl_id"), Label).Text)
                l_dato.f_strInsertar(samm_web.web.f_str_licencia(True), web.f_str_empresaActual("cat_tipocatalogo"))
            Next
            ' Rebound so lbl_id holds the new row ids and the next save updates the rows just
            ' inserted instead of inserting them again.
            s_enlazarGrilla()
        Else
            For Each l_gvr As GridViewRow In grd_tipocatalogo.Rows
                Dim l_str_porcentaje As String = CType(l_gvr.FindControl("txt_porcentaje"), TextBox).Text
                Dim l_dato As New capadatos.samm_datos.cat_tipoCatalogo_listaPrecio(CInt(CType(l_gvr.FindControl("lbl_id"), Label).Text), f_int_usuarioActual())
                ' A blank box saves the row with percentage 0 and then marks it inactive;
                ' otherwise the row is marked active before the new percentage is written.
                If l_str_porcentaje = "" Then
                    l_dato.a_bol_active = False
                    l_dato.a_dbl_porcentaje = 0
                    l_dato.f_strActualizar()
                    l_dato.f_strActivar()
                Else
                    l_dato.a_bol_active = True
                    l_dato.f_strActivar()
                    l_dato.a_dbl_porcentaje = CDbl(l_str_porcentaje)
                    l_dato.f_strActualizar()
                End If
            Next
        End If
    End Sub

    Protected Sub grd_tipocatalogo_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_tipocatalogo.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' The client key filter gets the current culture's decimal separator, the same culture
            ' CDbl uses in s_guardar, so under a comma culture 12,5 is accepted in the box and
            ' saved as 12.5.
            CType(e.Row.FindControl("txt_porcentaje"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
    End Sub
End Class
End Namespace
