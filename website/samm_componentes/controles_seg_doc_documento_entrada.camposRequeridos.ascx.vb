' Marks each field of the entry-document form as required or optional from a configuration table.
' The table is fetched once, then for each field the row whose "columna" equals the field name is
' picked out. Its "requerido" flag sets two things together: the label's CSS class, and the
' enforcement on the field. Enforcement takes two forms: setting a_bln_obligatorio on the field's
' own control, or switching an rfv_ control's Enabled property. Every field is set in both
' directions, so rerunning the method leaves no state from an earlier call. The field blocks do
' not depend on each other, so their order does not matter.
Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_entrada
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Performs no checks of its own. The table must hold a row for every field name used below,
    ''' because a missing row makes Rows(0) throw and stops the method before the remaining fields
    ''' are set.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()
        ' The table is read once here and reused by every lookup below; the argument 1 is passed
        ' to f_dtt_document unchanged.
        Dim _dtt_camposRequeridos As DataTable = camposRequeridosEntrada.f_dtt_document(1)

        'campos del control-------------------------

        'campo: id_subtipoDocumento
        If New DataView(_dtt_camposRequeridos, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            ' Each lookup builds a DataView filtered on "columna" over the current rows only,
            ' copies it into a new table and reads "requerido" from that table's first row. If
            ' several rows carry the same name, only the first row of the filtered result decides.
            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            ' Resets both the label class and the flag, so a field made required by an earlier
            ' call becomes optional again once its flag is no longer True.
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False
        End If

        'campo: fecha_fh
        If New DataView(_dtt_camposRequeridos, "columna = 'fecha_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            ' As with id_subtipoDocumento, the field's own control carries the requirement through
            ' a_bln_obligatorio, and no rfv_ control is involved.
            lbl_fecha_fh.CssClass = "lblobligatorio"
            fec_fecha_fh.a_bln_obligatorio = True
        Else
            lbl_fecha_fh.CssClass = "lbl"
            fec_fecha_fh.a_bln_obligatorio = False
        End If

        'campo: fechaSugerida_fh
        If New DataView(_dtt_camposRequeridos, "columna = 'fechaSugerida_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_fechaSugerida_fh.CssClass = "lblobligatorio"
            fec_fechaSugerida_fh.a_bln_obligatorio = True
        Else
            lbl_fechaSugerida_fh.CssClass = "lbl"
            fec_fechaSugerida_fh.a_bln_obligatorio = False
        End If

        'campo: id_prioridadDocumento
        If New DataView(_dtt_camposRequeridos, "columna = 'id_prioridadDocumento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            lbl_id_prioridadDocumento.CssClass = "lbl"
            bus_prioridadDocumento.a_bln_obligatorio = False
        End If

        'campo: fechaLimite_fh
        If New DataView(_dtt_camposRequeridos, "columna = 'fechaLimite_fh'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_fechaLimite_fh.CssClass = "lblobligatorio"
            fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            lbl_fechaLimite_fh.CssClass = "lbl"
            fec_fechaLimite_fh.a_bln_obligatorio = False
        End If

        'campo: id_sucursal
        If New DataView(_dtt_camposRequeridos, "columna = 'id_sucursal'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_sucursal.CssClass = "lblobligatorio"
            bus_sucursal.a_bln_obligatorio = True
        Else
            lbl_id_sucursal.CssClass = "lbl"
            bus_sucursal.a_bln_obligatorio = False
        End If

        'campo: telefonoEntrega
        If New DataView(_dtt_camposRequeridos, "columna = 'telefonoEntrega'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            ' For telefonoEntrega, the requirement is enforced by enabling rfv_telefonoEntrega
            ' instead of setting a control flag. When it is disabled, the label falls back to the
            ' "lbl" class and the rfv_ control no longer acts on the field.
            lbl_telefonoEntrega.CssClass = "lblobligatorio"
            rfv_telefonoEntrega.Enabled = True
        Else
            lbl_telefonoEntrega.CssClass = "lbl"
            rfv_telefonoEntrega.Enabled = False
        End If

        'campo: direccionEntrega
        If New DataView(_dtt_camposRequeridos, "columna = 'direccionEntrega'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            ' txt_direccionEntrega uses the a_bln_obligatorio flag, unlike telefonoEntrega, asunto
            ' and solicitante, which rely on rfv_ controls. Switching a field from one kind of
            ' control to the other also means changing which property is set in its block.
            lbl_direccionEntrega.CssClass = "lblobligatorio"
            txt_direccionEntrega.a_bln_obligatorio = True
        Else
            lbl_direccionEntrega.CssClass = "lbl"
            txt_direccionEntrega.a_bln_obligatorio = False
        End If

        'campo: asunto
        If New DataView(_dtt_camposRequeridos, "columna = 'asunto'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_asunto.CssClass = "lblobligatorio"
            rfv_asunto.Enabled = True
        Else
            lbl_asunto.CssClass = "lbl"
            rfv_asunto.Enabled = False
        End If

        'campo: solicitante
        If New DataView(_dtt_camposRequeridos, "columna = 'solicitante'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_solicitante.CssClass = "lblobligatorio"
            rfv_solicitante.Enabled = True
        Else
            lbl_solicitante.CssClass = "lbl"
            rfv_solicitante.Enabled = False
        End If

        'campo: id_tercero_proveedor
        If New DataView(_dtt_camposRequeridos, "columna = 'id_tercero_proveedor'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_tercero_proveedor.CssClass = "lblobligatorio"
            bus_tercero_proveedor.a_bln_obligatorio = True
        Else
            lbl_id_tercero_proveedor.CssClass = "lbl"
            bus_tercero_proveedor.a_bln_obligatorio = False
        End If

        'campo: id_tercero_transportador
        If New DataView(_dtt_camposRequeridos, "columna = 'id_tercero_transportador'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_id_tercero_transportador.CssClass = "lblobligatorio"
            bus_tercero_transportador.a_bln_obligatorio = True
        Else
            lbl_id_tercero_transportador.CssClass = "lbl"
            bus_tercero_transportador.a_bln_obligatorio = False
        End If

        'campo: observaciones
        If New DataView(_dtt_camposRequeridos, "columna = 'observaciones'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_observaciones.CssClass = "lblobligatorio"
            txt_observaciones.a_bln_obligatorio = True
        Else
            lbl_observaciones.CssClass = "lbl"
            txt_observaciones.a_bln_obligatorio = False
        End If

        'campo: subtotal
        If New DataView(_dtt_camposRequeridos, "columna = 'subtotal'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            ' The amount fields from subtotal through costo all use rfv_ controls. For example, a
            ' row with columna = 'iva' and requerido = True gives lbl_iva the class
            ' "lblobligatorio" and sets rfv_iva.Enabled to True, while requerido = False gives
            ' "lbl" and Enabled = False.
            lbl_subtotal.CssClass = "lblobligatorio"
            rfv_subtotal.Enabled = True
        Else
            lbl_subtotal.CssClass = "lbl"
            rfv_subtotal.Enabled = False
        End If

        'campo: descuento
        If New DataView(_dtt_camposRequeridos, "columna = 'descuento'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_descuento.CssClass = "lblobligatorio"
            rfv_descuento.Enabled = True
        Else
            lbl_descuento.CssClass = "lbl"
            rfv_descuento.Enabled = False
        End If

        'campo: iva
        If New DataView(_dtt_camposRequeridos, "columna = 'iva'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_iva.CssClass = "lblobligatorio"
            rfv_iva.Enabled = True
        Else
            lbl_iva.CssClass = "lbl"
            rfv_iva.Enabled = False
        End If

        'campo: total
        If New DataView(_dtt_camposRequeridos, "columna = 'total'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_total.CssClass = "lblobligatorio"
            rfv_total.Enabled = True
        Else
            lbl_total.CssClass = "lbl"
            rfv_total.Enabled = False
        End If

        'campo: costo
        If New DataView(_dtt_camposRequeridos, "columna = 'costo'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            lbl_costo.CssClass = "lblobligatorio"
            rfv_costo.Enabled = True
        Else
            lbl_costo.CssClass = "lbl"
            rfv_costo.Enabled = False
        End If

        'campo: id_moneda
        If New DataView(_dtt_camposRequeridos, "columna = 'id_moneda'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            ' id_moneda goes back to the a_bln_obligatorio flag, here on bus_moneda.
            lbl_id_moneda.CssClass = "lblobligatorio"
            bus_moneda.a_bln_obligatorio = True
        Else
            lbl_id_moneda.CssClass = "lbl"
            bus_moneda.a_bln_obligatorio = False
        End If

        'campo: esPorAjuste
        If New DataView(_dtt_camposRequeridos, "columna = 'esPorAjuste'", "", DataViewRowState.CurrentRows).ToTable().Rows(0)("requerido") = True Then
            ' This is the last block. A new field needs its own block like this one plus a
            ' matching row in the table; otherwise its Rows(0) lookup throws.
            lbl_esPorAjuste.CssClass = "lblobligatorio"
            rfv_esPorAjuste.Enabled = True
        Else
            lbl_esPorAjuste.CssClass = "lbl"
            rfv_esPorAjuste.Enabled = False
        End If
    End Sub

End Class
End Namespace
