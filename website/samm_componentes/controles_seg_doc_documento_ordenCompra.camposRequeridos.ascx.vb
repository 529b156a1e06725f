' Code-behind for a purchase-order user control that marks which form fields are required and
' keeps an exchange-rate box in line with the selected currency. One method reads a table of
' per-column settings, where each row has a "columna" name and a "requerido" flag. For each field
' it sets the label's style and then enforces the rule through the field control's
' a_bln_obligatorio flag or through a validator. The click handler works on its own: it loads the
' selected currency and rewrites the rate textbox when the typed value does not match that
' currency's rate.
Imports website.samm_web
Imports capadatos.samm_datos
Imports System.Web
Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ordenCompra
    Inherits formularioASCX

    ''' <summary>
    ''' Each block filters the settings table to one column name and reads "requerido" from the
    ''' first matching row. True gives the label the "lblobligatorio" class and switches enforcement
    ''' on; false gives it "lbl" and switches enforcement off. The table must have at least one
    ''' current row for every column named here, or Rows(0) throws. If a name appears more than
    ''' once, only the first row in table order counts, because the sort string is empty.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()
        Dim l_cr As DataTable
        ' Every check below reads from this one table, so a row added or removed there changes the
        ' required state of the matching field the next time this runs.
        l_cr = camposRequeridosOC.f_dtt_document(1)
        ' DataViewRowState.CurrentRows leaves out deleted rows and ToTable copies the matches into
        ' a new table, so a row marked deleted in l_cr never decides the outcome.
        If New DataView(l_cr, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'fecha_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_fecha_fh.CssClass = "lblobligatorio"
            fec_fecha_fh.a_bln_obligatorio = True
        Else
            lbl_fecha_fh.CssClass = "lbl"
            fec_fecha_fh.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'fechaLimite_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_fechaLimite_fh.CssClass = "lblobligatorio"
            fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            lbl_fechaLimite_fh.CssClass = "lbl"
            fec_fechaLimite_fh.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'fechaSugerida_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_fechaSugerida_fh.CssClass = "lblobligatorio"
            fec_fechaSugerida_fh.a_bln_obligatorio = True
        Else
            lbl_fechaSugerida_fh.CssClass = "lbl"
            fec_fechaSugerida_fh.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'id_prioridadDocumento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            lbl_id_prioridadDocumento.CssClass = "lbl"
            bus_prioridadDocumento.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'id_sucursal'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_sucursal.CssClass = "lblobligatorio"
            bus_sucursal.a_bln_obligatorio = True
        Else
            lbl_id_sucursal.CssClass = "lbl"
            bus_sucursal.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'id_tercero_cliente'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_tercero_cliente.CssClass = "lblobligatorio"
            bus_tercero_cliente.a_bln_obligatorio = True
        Else
            lbl_id_tercero_cliente.CssClass = "lbl"
            bus_tercero_cliente.a_bln_obligatorio = False
        End If
        ' Here the rule is enforced by enabling or disabling rfv_telefonoEntrega rather than by
        ' setting an a_bln_obligatorio flag, so this field is checked by that validator and not by
        ' the field control.
        If New DataView(l_cr, "columna = 'telefonoEntrega'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_telefonoEntrega.CssClass = "lblobligatorio"
            rfv_telefonoEntrega.Enabled = True
        Else
            lbl_telefonoEntrega.CssClass = "lbl"
            rfv_telefonoEntrega.Enabled = False
        End If
        If New DataView(l_cr, "columna = 'direccionEntrega'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_direccionEntrega.CssClass = "lblobligatorio"
            txt_direccionEntrega.a_bln_obligatorio = True
        Else
            lbl_direccionEntrega.CssClass = "lbl"
            txt_direccionEntrega.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'asunto'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_asunto.CssClass = "lblobligatorio"
            txt_asunto.a_bln_obligatorio = True
        Else
            lbl_asunto.CssClass = "lbl"
            txt_asunto.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'id_formaPago'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_formaPago.CssClass = "lblobligatorio"
            bus_formaPago.a_bln_obligatorio = True
        Else
            lbl_id_formaPago.CssClass = "lbl"
            bus_formaPago.a_bln_obligatorio = False
        End If
        ' Like telefonoEntrega, the solicitante field is enforced through its rfv_ control's
        ' Enabled property.
        If New DataView(l_cr, "columna = 'solicitante'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_solicitante.CssClass = "lblobligatorio"
            rfv_solicitante.Enabled = True
        Else
            lbl_solicitante.CssClass = "lbl"
            rfv_solicitante.Enabled = False
        End If
        If New DataView(l_cr, "columna = 'id_tercero_proveedor'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_tercero_proveedor.CssClass = "lblobligatorio"
            bus_tercero_proveedor.a_bln_obligatorio = True
        Else
            lbl_id_tercero_proveedor.CssClass = "lbl"
            bus_tercero_proveedor.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'observaciones'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_observaciones.CssClass = "lblobligatorio"
            txt_observaciones.a_bln_obligatorio = True
        Else
            lbl_observaciones.CssClass = "lbl"
            txt_observaciones.a_bln_obligatorio = False
        End If
        ' The amount fields subtotal, descuento, iva, total and costo all follow the validator
        ' pattern: only rfv_*.Enabled changes, and the label class follows the same flag.
        If New DataView(l_cr, "columna = 'subtotal'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_subtotal.CssClass = "lblobligatorio"
            rfv_subtotal.Enabled = True
        Else
            lbl_subtotal.CssClass = "lbl"
            rfv_subtotal.Enabled = False
        End If
        If New DataView(l_cr, "columna = 'descuento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_descuento.CssClass = "lblobligatorio"
            rfv_descuento.Enabled = True
        Else
            lbl_descuento.CssClass = "lbl"
            rfv_descuento.Enabled = False
        End If
        If New DataView(l_cr, "columna = 'iva'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_iva.CssClass = "lblobligatorio"
            rfv_iva.Enabled = True
        Else
            lbl_iva.CssClass = "lbl"
            rfv_iva.Enabled = False
        End If
        If New DataView(l_cr, "columna = 'total'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_total.CssClass = "lblobligatorio"
            rfv_total.Enabled = True
        Else
            lbl_total.CssClass = "lbl"
            rfv_total.Enabled = False
        End If
        If New DataView(l_cr, "columna = 'costo'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_costo.CssClass = "lblobligatorio"
            rfv_costo.Enabled = True
        Else
            lbl_costo.CssClass = "lbl"
            rfv_costo.Enabled = False
        End If
        ' Currency uses the a_bln_obligatorio flag on bus_moneda, the same control whose selected
        ' value the click handler below reads.
        If New DataView(l_cr, "columna = 'id_moneda'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_moneda.CssClass = "lblobligatorio"
            bus_moneda.a_bln_obligatorio = True
        Else
            lbl_id_moneda.CssClass = "lbl"
            bus_moneda.a_bln_obligatorio = False
        End If
        If New DataView(l_cr, "columna = 'fechaPago_ff'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_fechaPago_ff.CssClass = "lblobligatorio"
            fec_fechaSugerida_fh_bus.a_bln_obligatorio = True
        Else
            lbl_fechaPago_ff.CssClass = "lbl"
            fec_fechaSugerida_fh_bus.a_bln_obligatorio = False
        End If
        ' This block toggles Visible instead of Enabled. In ASP.NET a validator that is not
        ' visible is not rendered and does not validate, so setting Visible to false turns the
        ' check off.
        If New DataView(l_cr, "columna = 'documento_codigo'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_documento_codigo.CssClass = "lblobligatorio"
            rfv_documento_codigo.Visible = True
        Else
            lbl_documento_codigo.CssClass = "lbl"
            rfv_documento_codigo.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Reads the typed rate and the selected currency id, then loads that currency for the current
    ''' user to get its a_dbl_cambio. The textbox is overwritten with that rate whenever the typed
    ''' text does not parse to exactly the same Double.
    ''' </summary>
    Protected Sub bus_moneda_valor_Click(sender As Object, e As EventArgs) Handles bus_moneda_valor.Click
        Dim cambio As String = txt_cot_trm.Text
        Dim moneda As Integer = bus_moneda.ValorSeleccionado
        Dim o_gen_moneda As New gen_moneda(moneda, web.f_int_usuarioActual)
        ' An empty box becomes "0", which parses to 0 and is then replaced unless the currency's
        ' rate is also 0. For example, with empty text and a rate of 3900.5, "0" parses to 0,
        ' which differs from 3900.5, so the box becomes "3900.5".
        If cambio = "" Then cambio = "0"
        Dim l_dbl_cambio As Double
        ' The OrElse chain stops at the first true test. "null" or unparseable text such as "abc"
        ' triggers the overwrite before any comparison runs. Parseable text is compared with = for
        ' exact equality, so "3900.50" for a rate of 3900.5 is left as typed, while "3900.49" is
        ' replaced. Double.TryParse uses the current culture, so the decimal separator depends on
        ' the server's culture settings.
        If cambio = "" OrElse cambio = "null" OrElse Not Double.TryParse(cambio, l_dbl_cambio) OrElse Not o_gen_moneda.a_dbl_cambio = l_dbl_cambio Then
            ' The stored rate is converted to Double and formatted with the current culture, so
            ' the text written back can be parsed again by the TryParse above on the next click.
            txt_cot_trm.Text = Convert.ToDouble(o_gen_moneda.a_dbl_cambio).ToString()
        End If
    End Sub

End Class
End Namespace
