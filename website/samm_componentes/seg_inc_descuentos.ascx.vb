' Lets a user set a minimum and maximum discount for each catalog subtype of one cargo. s_enlazar
' stores the cargo id, binds the grid with the current company's subtypes, and then fills each
' row's text boxes from the matching active com_comision record. On the accept click, s_guardar
' walks the grid rows again. It updates and reactivates each existing record for the subtype, or
' inserts a new one. Both loops read each row's lbl_id, txt_minimo and txt_maximo controls, so the
' grid must already be bound when either loop runs.
Imports samm_logica
Imports website.samm_web
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_inc_descuentos
    Inherits Componente

    ''' <summary>
    ''' The id is kept in ViewState so that it survives postbacks. The save on the accept click runs
    ''' without s_enlazar running again, so it depends on this value.
    ''' </summary>
    Property a_int_idCargo() As Integer
        Get
            Return Me.ViewState("a_int_idCargo")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idCargo") = value
        End Set
    End Property

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Call MyBase.s_enlazar(p_id)

        Me.a_int_idCargo = p_id

        'cargar grilla
        Call s_crearGridView()

        'mostrar los datos
        Call s_cargarDescuentos()
    End Sub

    ''' <summary>
    ''' Binds every subtype with no filter, so the grid holds one row per subtype, whether or not a
    ''' commission exists for it yet.
    ''' </summary>
    Private Sub s_crearGridView()
        Dim dttSubtipos As DataTable = cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("", "", "id,subtipoCatalogo,cat_tipoCatalogo_tipoCatalogo", f_str_empresaActual("cat_subtipoCatalogo"))

        grd_comision.DataSource = dttSubtipos
        grd_comision.DataBind()
    End Sub

    Private Sub s_cargarDescuentos()
        ' Only active commissions are loaded here. A record that exists but is inactive therefore
        ' leaves the boxes empty, although saving will still find and update it.
        Dim devComisiones As New DataView(com_comision.f_dttcom_comisiones("active=1 and id_cargo=" & a_int_idCargo, "1", "id,id_subtipoCatalogo,descuentoMaximo,descuentoMinimo", f_str_empresaActual("com_comision")))

        Dim lblNumero As Label


        For Each gdr_fila As GridViewRow In grd_comision.Rows
            lblNumero = DirectCast(gdr_fila.FindControl("lbl_id"), Label)
            ' The same view is narrowed for each row instead of being queried again. For example,
            ' lbl_id "7" keeps only the commissions with id_subtipoCatalogo=7.
            devComisiones.RowFilter = "id_subtipoCatalogo=" & lblNumero.Text

            ' The key filter receives the current culture's currency decimal separator. This way
            ' the typed separator matches what IsNumeric accepts in the same culture on save.
            DirectCast(gdr_fila.FindControl("txt_minimo"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & _
                    Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            DirectCast(gdr_fila.FindControl("txt_maximo"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & _
                    Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            ' If several commissions match the subtype, only the first one is shown.
            If devComisiones.ToTable().Rows.Count > 0 Then
                DirectCast(gdr_fila.FindControl("txt_minimo"), TextBox).Text = devComisiones.ToTable().Rows(0).Item("descuentoMinimo")
                DirectCast(gdr_fila.FindControl("txt_maximo"), TextBox).Text = devComisiones.ToTable().Rows(0).Item("descuentoMaximo")
            End If

        Next
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Clears messages from an earlier postback, because each insert during the save appends
        ' its text to this label.
        lbl_mensaje.Text = ""
        Call s_guardar()
    End Sub

    Private Sub s_guardar()
        ' Unlike the load, this query has no active filter. Inactive commissions are therefore
        ' found and reactivated rather than inserted a second time.
        Dim devComisiones As New DataView(com_comision.f_dttcom_comisiones("id_cargo=" & Me.a_int_idCargo, "1", "id,id_subtipoCatalogo", f_str_empresaActual("com_comision")))
        Dim matErrores As New ArrayList
        Dim logIdUsuario As Integer = f_int_usuarioActual()
        Dim lblNumero As Label
        Dim txt_rangoMinimo, txt_rangoMaximo As TextBox
        Dim objComision As com_comision

        For Each gdr_fila As GridViewRow In grd_comision.Rows
            lblNumero = DirectCast(gdr_fila.FindControl("lbl_id"), Label)
            devComisiones.RowFilter = "id_subtipoCatalogo=" & lblNumero.Text

            txt_rangoMinimo = DirectCast(gdr_fila.FindControl("txt_minimo"), TextBox)
            txt_rangoMaximo = DirectCast(gdr_fila.FindControl("txt_maximo"), TextBox)

            If devComisiones.ToTable().Rows.Count > 0 Then
                objComision = New com_comision(devComisiones.ToTable().Rows(0).Item("id"), logIdUsuario)
                ' Text that is not numeric is saved as 0. For example, "abc" or an empty box gives
                ' 0, and "12,5" in a culture that uses a comma gives 12.5.
                objComision.a_dbl_descuentoMinimo = IIf(IsNumeric(txt_rangoMinimo.Text), txt_rangoMinimo.Text, 0)
                objComision.a_dbl_descuentoMaximo = IIf(IsNumeric(txt_rangoMaximo.Text), txt_rangoMaximo.Text, 0)
                Call objComision.f_strActualizar(Nothing)

                ' The record is updated first and then marked active and activated, so it shows
                ' again the next time the descuentos are loaded.
                objComision.a_bol_active = 1

                Call objComision.f_strActivar(Nothing)

            Else
                ' A new record takes the cargo id from ViewState and the subtype id from the row's
                ' label.
                objComision = New com_comision(logIdUsuario)
                objComision.a_int_id_cargo = Me.a_int_idCargo
                objComision.a_int_id_subTipoCatalogo = CInt(lblNumero.Text)
                objComision.a_dbl_descuentoMinimo = IIf(IsNumeric(txt_rangoMinimo.Text), txt_rangoMinimo.Text, 0)
                objComision.a_dbl_descuentoMaximo = IIf(IsNumeric(txt_rangoMaximo.Text), txt_rangoMaximo.Text, 0)
                ' Each insert's returned text is appended, so the messages from several inserted
                ' rows are joined together in lbl_mensaje.
                lbl_mensaje.Text += objComision.f_strInsertar(f_str_licencia(True), f_str_empresaActual("com_comision"), Nothing)
            End If
            
        Next
    End Sub
End Class
End Namespace
