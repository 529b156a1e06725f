' Runs the popup that closes a document and records its invoice code, date and amount.
' s_establecerParametro receives the document id and keeps it in ViewState so s_guardar can read
' it on the accept postback. It then allows acceptance only if the document's subtype is in a
' comma-separated general parameter and Documento.f_bln_puedeCerrar allows the current user to
' close it. Otherwise it disables bti_aceptar and shows a reason. s_guardar reloads the document,
' changes its state, spreads the typed amount over its items, saves the code and date, and raises
' OnAceptar only when every step returned an empty message.
Imports System
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Globalization
Imports System.Data.Common
Imports System.Web
Imports website.samm_controles
Imports website.samm_web
Imports website.Resources

Namespace samm_componentes
Partial Public Class controles_doc_pop_facturarPreliquidacion
    Inherits Componente

    ''' <summary>
    ''' Backed by ViewState so the id outlives the postback. Before any set, the missing entry reads
    ''' back as 0.
    ''' </summary>
    Private Property a_int_idPreliquidacion() As Integer
        Get
            Return ViewState("a_int_idPreliquidacion")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idPreliquidacion") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' CInt throws if the parameter is not numeric, so no control is set up in that case.
        a_int_idPreliquidacion = CInt(p_str)
        Dim objPreliquidacion = New doc_documento(a_int_idPreliquidacion)
        Dim str_subtiposFacturables As String
        Dim arr_subtiposFacturables As String()
        Dim int_idSubTipoDocumento As Integer = 0

        ' Holds subtype ids separated by commas. An empty value means the parameter is not
        ' configured and leads to the last else branch.
        str_subtiposFacturables = Aplicacion.f_str_parametroGeneral(enu_config.ots.ToString, "ots", web.f_str_empresaActual("gen_config"))
        arr_subtiposFacturables = str_subtiposFacturables.Split(",")

        If str_subtiposFacturables <> "" Then
            arr_subtiposFacturables = str_subtiposFacturables.Split(",")
            ' Each entry goes through CInt, so a blank or non-numeric entry throws. Example: list
            ' "3,7,12" and document subtype 7 give int_idSubTipoDocumento = 7. With no match it
            ' stays 0.
            For index As Int16 = 0 To arr_subtiposFacturables.Length - 1 Step 1
                If objPreliquidacion.a_int_id_subtipoDocumento = CInt(arr_subtiposFacturables(index)) Then
                    int_idSubTipoDocumento = CInt(arr_subtiposFacturables(index))
                End If
            Next

            If int_idSubTipoDocumento > 0 Then
                ' Labels and defaults are filled before the close check, so they show even when
                ' acceptance is then disabled.
                s_inicializarControles(objPreliquidacion)

                If (Documento.f_bln_puedeCerrar(CType(objPreliquidacion.a_int_id_subtipoDocumento, enu_subTipoDocumento), objPreliquidacion.a_int_id_estadoTipoDocumento, web.f_int_usuarioActual, web.f_str_empresaActual("doc_documento"), -1)) Then
                    bti_aceptar.Enabled = True
                    lbl_mensaje.Text = ""
                Else
                    bti_aceptar.Enabled = False
                    ' The text after the colon tells which of the three checks failed: the state
                    ' rule, the subtype list, or the missing parameter.
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noFacturar") & ": reglaEstado"
                End If
            Else
                bti_aceptar.Enabled = False
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noFacturar") & ": subtipoNoFacturable"
            End If
        Else
            bti_aceptar.Enabled = False
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noFacturar") & ": parametroGeneralNoExiste"
        End If
    End Sub

    Private Sub s_inicializarControles(ByVal p_obj_prq As doc_documento)
        lbl_fechaFactura.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "factura_fecha")
        lbl_montoFactura.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "factura_monto")
        lbl_codigoFactura.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "factura_numero")

        ' Only the current culture's currency decimal separator is added to the amount filter's
        ' ValidChars.
        ftb_montoFactura.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        ' The keypress script is attached only when that separator is a comma.
        If ftb_montoFactura.ValidChars = "," Then
            txt_montoFactura.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If


        txt_codigoFactura.Text = p_obj_prq.a_str_documento_codigo
        fec_fechaFactura.FechaSeleccionada = Now

        ' A total of 0 makes the planned total the default amount. For example, total 0 and
        ' planned 150.5 prefill 150.5, while total 200 prefills 200. The Double becomes text in
        ' the current culture.
        If p_obj_prq.a_dbl_total = 0 Then
            txt_montoFactura.Text = p_obj_prq.a_dbl_totalPlaneado
        Else
            txt_montoFactura.Text = p_obj_prq.a_dbl_total
        End If

    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

    Private Sub s_guardar()
        Dim str_mensaje As String = ""
        ' Reloaded by the stored id with the current user, not reused from the first request.
        Dim obj_prq As New doc_documento(a_int_idPreliquidacion, web.f_int_usuarioActual)

        Dim objDocumento As New Documento
        ' The target state is the one with code "CER" for this document's type.
        Dim int_estadoCerrado As Integer = Documento.f_int_estadoDocumento("CER", obj_prq.a_int_id_tipodocumento, web.f_str_empresaActual("doc_estadoTipoDocumento"))

        ' A negative planned total stops here with the generic error, and nothing is changed.
        If (obj_prq.a_dbl_totalPlaneado < 0) Then
            lbl_mensaje.Text = res_mensajes.errorGuardar
        Else
            ' Each call returns message text, and empty means success. All three steps run in this
            ' order whatever the earlier ones returned, and their messages are concatenated.
            str_mensaje = objDocumento.f_str_cambiarEstadoDocumento(obj_prq, int_estadoCerrado, web.f_str_empresaActual("doc_documento"), web.f_str_licencia, web.f_int_usuarioActual, web.f_str_empresaActual("gen_config"), web.f_str_empresaActual("doc_estadoTipoDocumento"), "", Nothing, True, Nothing, Nothing, Nothing, True)
            ' The amount is passed as the raw textbox text.
            str_mensaje += Documento.f_str_ponderarItems(obj_prq, txt_montoFactura.Text, web.f_int_usuarioActual, web.f_str_empresaActual("doc_itemDocumento"), web.f_str_licencia)
            obj_prq.a_str_documento_codigo = txt_codigoFactura.Text
            obj_prq.a_dat_fechaCierre_ff = fec_fechaFactura.FechaSeleccionada
            str_mensaje += obj_prq.f_strActualizar()

            If (str_mensaje <> "") Then
                lbl_mensaje.Text = res_mensajes.errorGuardar + str_mensaje
            Else
                ' Reached only when the state change, the item weighting and the update all
                ' returned empty text.
                Me.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("facturar", True))
            End If
        End If
    End Sub
End Class
End Namespace
