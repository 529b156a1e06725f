' A popup control that applies tropicalización to one tempario catalogue record, either by a
' percentage or from history over a date range. s_establecerParametro stores the record id and
' then rebuilds the controls. That rebuild loads the saved percentage, attaches the client scripts
' and sets the date range. Each accept button calls the business logic, which returns a message;
' an empty message means success. On success the control raises OnAceptar with the "Tropicalizar"
' command and the record id.
Imports System.Web.UI.WebControls
Imports capadatos

Namespace samm_componentes
Partial Class controles_cat_pop_ajustar
    Inherits Componente


#Region "metodos sobrecargados"
    ''' <summary>
    ''' establecer parametro, cada vez que se establezca un parametros se inicializaran los controles
    ''' </summary>
    ''' <param name="p_str"></param>
    ''' <remarks></remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' The id must be stored before s_inicializarControles, because the percentage query
        ' filters on it.
        a_int_idRegistro = p_str


        s_inicializarControles()
    End Sub

#End Region

#Region "Metodos locales"
    ''' <summary>
    ''' inicializar los controles 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_inicializarControles()
        ' inicializar el porcentaje 
        Dim dbl_porcentaje As Double = samm_datos.cat_catalogo_tempario.f_dttcat_catalogo_temparios("id=" & a_int_idRegistro, , _
                                                                                                    "porcTropicalizacion as Cantidad", website.samm_web.web.f_str_empresaActual()).Rows(0)("Cantidad")
        ' Rows(0) needs a matching record; if the id matches nothing, the indexer throws before
        ' this assignment runs.
        txt_porcTropicalizacion.Text = dbl_porcentaje

        ' The keypress filter accepts the current culture's decimal separator. This matches CDbl
        ' in bti_aceptar_Click, which parses the same way: with a comma culture, "12,5" becomes
        ' 12.5.
        Me.txt_porcTropicalizacion.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        ' asignar 
        rbl_tempario.Attributes("onclick") = "javascript:mostrarTablaPorc('" & rbl_tempario.ClientID & "','" & tbl_porc.ClientID & "','" & tbl_historico.ClientID & "')"
        ' The history table starts hidden, and mostrarTablaPorc shows or hides the tables when the
        ' radio selection changes.
        tbl_historico.Style("display") = "none"

        ' inicializar las fechas
        fec_fecha1.FechaSeleccionada = Now.AddYears(-1)
        ' The history range defaults to the last year, ending now.
        fec_fecha2.FechaSeleccionada = Now


    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' boton aceptar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' tropicalizando por porcentaje
        ' mandar a tropicalizar el atributo
        lbl_mensaje.Text = samm_logica.Catalogo.f_str_tropicalizarPorPorcentaje(a_int_idRegistro, website.samm_web.web.f_int_usuarioActual(), CDbl(txt_porcTropicalizacion.Text), website.samm_web.web.f_str_empresaActual("cat_detalleTempario"))


        ' The logic layer signals success with an empty message; any text is an error and is left
        ' visible.
        If lbl_mensaje.Text = "" Then
            ' salvar el porcentaje
            Dim grupo As New samm_datos.cat_catalogo_tempario(a_int_idRegistro, website.samm_web.web.f_int_usuarioActual())
            ' The percentage is saved only after tropicalization succeeded, so the stored value
            ' matches what was applied.
            grupo.a_dbl_porcTropicalizacion = CDbl(txt_porcTropicalizacion.Text)
            grupo.f_strActualizar(Nothing)

            ' enviar el mensaje para que se refresque la pagina
            MyBase.OnAceptar(Me, New CommandEventArgs("Tropicalizar", a_int_idRegistro))
        End If

    End Sub

    ''' <summary>
    ''' The history path sends the chosen dates and three company-scoped table names. Unlike the
    ''' percentage path, it saves no percentage.
    ''' </summary>
    Protected Sub bti_aceptarH_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptarH.Click
        ' tropicalizando por historico

        ' mandar a tropicalizar el atributo
        lbl_mensaje.Text = samm_logica.Catalogo.f_str_tropicalizarPorHistorico(a_int_idRegistro, website.samm_web.web.f_int_usuarioActual(), _
                                                                               website.samm_web.web.f_str_empresaActual("doc_itemDocumento"), _
                                                                               website.samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"), _
                                                                               website.samm_web.web.f_str_empresaActual("cat_detalleTempario"), fec_fecha1.FechaSeleccionada, fec_fecha2.FechaSeleccionada)

        If lbl_mensaje.Text = "" Then
            ' Both paths raise the same command, so the host handles them alike.
            MyBase.OnAceptar(Me, New CommandEventArgs("Tropicalizar", a_int_idRegistro))
        End If
    End Sub


#End Region

End Class
End Namespace
