' Confirmation popup for undoing the legalization of an expense. s_establecerParametro loads the
' OT link rows of the expense details into a ViewState-backed table, then shows the confirmation
' text, or hides accept when there are no details or no valid id. On accept, s_deslegalizar calls
' f_str_deslegalizar. On success it re-totals each distinct OT found in the stored table and
' raises OnAceptar with "deslegalizar". On failure the label shows the error text instead.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports samm_logica.Configuracion

Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports website.samm_web
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Namespace samm_componentes
Partial Public Class controles_gas_pop_deslegalizar
    Inherits Componente

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        lblMensaje.Text = ""
        s_deslegalizar()
        If lblMensaje.Text = "" Then
            MyBase.OnAceptar(New CommandEventArgs("deslegalizar", ""))
            Exit Sub
        End If
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

        MyBase.s_establecerParametro(p_str)

        ' Si se quiere editar
        a_int_idRegistro = CInt(p_str)

        ' Calcula total financiero

        Dim ldtt_filasEquipos As DataTable
        Dim ldbl_total As Double = 0

        ' This query runs before the id check. Its result must be stored now because the accept
        ' postback reads it from ViewState, not from the database.
        ldtt_filasEquipos = gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("active = 1 and gas_detallegasto_id_gasto=" & a_int_idRegistro & ") group by([id_detallegasto]),([doc_documento_ot_documento_numero]),([doc_documento_ot_prefijo]),([id_documento.ot]),([doc_documento.ot_id_equipo]",
                                                                                           " id_detallegasto desc ",
                                                                                           "[id_detallegasto],doc_documento_ot_prefijo +'-'+ cast (doc_documento_ot_documento_numero as varchar (45)) as prefijo,[id_documento.ot] as id_ot,[doc_documento.ot_id_equipo] as id_equipo",
                                                                                           web.f_str_empresaActual("gas_detallegasto"))

        m_dtt_idRegistroSeleccionado = ldtt_filasEquipos

        lblMensaje.Text = ""

        If a_int_idRegistro > 0 Then

            If samm_logica.Gasto.f_bol_tieneDetalleGasto(a_int_idRegistro) Then

                Dim ldtt_detalle As DataTable
                Dim ld As New capadatos.samm_datos.gas_gasto(a_int_idRegistro, -1)
                ldtt_detalle = ld.f_dtt_detalleGastos("")
                For Each lrow As DataRow In ldtt_detalle.Rows
                    ldbl_total = ldbl_total + (CDbl(lrow("valor")) * CInt(lrow("cantidad")))
                Next
                ldtt_detalle = Nothing
                ' The confirmation message ends with the expense id appended directly to the
                ' resource text.
                lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "deslegalizar") & a_int_idRegistro
                bti_aceptar.Visible = True

            Else
                lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "gastosinDetalle")
                bti_aceptar.Visible = False
            End If


        Else
            bti_aceptar.Visible = False
        End If

    End Sub

    Private Sub s_deslegalizar()
        Dim ld_gas As New capadatos.samm_datos.gas_gasto(a_int_idRegistro, web.f_int_usuarioActual)
        Dim lbol_valid As String
        lbol_valid = ld_gas.f_str_deslegalizar(CStr(a_int_idRegistro), Nothing)
        ' An empty string from f_str_deslegalizar is treated as success. Any other value is the
        ' error text shown at the end of this method.
        If lbol_valid = "" Then
            bti_aceptar.Visible = False

            ' Segun definicion, los gastos se legalizan contra documentos
            ' OT o EQ, por lo tanto, los totales se calcularan solo para
            ' una OT, esto dejara abierta la posibilidad de legalizar en
            ' un documento EQ para una facturacion especifica

            Dim ldtt_ots As DataTable
            ' Keeps only distinct id_ot values. Link rows with OT ids 4, 4 and 9 give two rows, so
            ' OT 4 and OT 9 are each totalized once per flag.
            ldtt_ots = m_dtt_idRegistroSeleccionado.DefaultView.ToTable(True, New String("id_ot"))

            For Each ldr_documento As DataRow In ldtt_ots.Rows
                ' Totaliza finaciero
                Dim ld_doc_ot As New capadatos.samm_datos.doc_documento_ot(ldr_documento("id_ot"), web.f_int_usuarioActual)
                ' Each OT is totalized twice, first with flag True and then with False, using the
                ' OT's own Eid.
                samm_logica.Documento.f_str_totalizarDocumento(ldr_documento("id_ot"), True, ld_doc_ot.f_str_getEid, web.f_int_usuarioActual)
                samm_logica.Documento.f_str_totalizarDocumento(ldr_documento("id_ot"), False, ld_doc_ot.f_str_getEid, web.f_int_usuarioActual)
            Next

            lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "deslegalizacionExitosa")
        End If

        ' The label is non-empty here only after success. Success therefore raises OnAceptar here,
        ' and the click handler then sees text and does not raise it again.
        If lblMensaje.Text <> "" Then
            MyBase.OnAceptar(New CommandEventArgs("deslegalizar", ""))
            Exit Sub
        End If

        ' Reached only on failure. The label is still empty from the click handler, so only the
        ' error and the returned text are shown.
        lblMensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorFuncion") & " " & lbol_valid

    End Sub

    ''' <summary>
    ''' DataTable is serializable, so it can live in ViewState. It is Nothing if
    ''' s_establecerParametro did not run first.
    ''' </summary>
    Public Property m_dtt_idRegistroSeleccionado As DataTable
        Get
            Return ViewState("m_dtt_idRegistroSeleccionado")
        End Get
        Set(value As DataTable)
            ViewState("m_dtt_idRegistroSeleccionado") = value
        End Set
    End Property
End Class
End Namespace
