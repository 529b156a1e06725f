' Marks each field of the document form as mandatory or optional, following a table of column
' rules that is loaded once per call. For each field the code filters that table to the row whose
' columna names the field and reads that row's requerido flag. A true flag gives the field's label
' the lblobligatorio CSS class and turns the field's check on, either by showing a required-field
' validator or by setting a_bln_obligatorio on an input control. Any other value gives the label
' the lbl class and turns the check off. Both branches assign every affected property, so calling
' the method again fully reapplies the current rules.
Imports System.Web.UI

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits website.samm_web.formularioASCX


    ''' <summary>
    ''' Writes straight to the child controls, so they must already be created. The blocks run top
    ''' to bottom, and each one stands alone, so an exception in one block leaves every later field
    ''' in the state it had before the call.
    ''' </summary>
    Public Sub camposRequeridosObligatorios()


        ' The rules table must have a columna text column and a requerido column that can be
        ' compared with True. The table is fetched once here and reused for every lookup below.
        Dim dtt_columnas As DataTable = camposRequeridos.f_dtt_document(2)


        ' The DataView keeps only current rows whose columna equals 'fax', ToTable copies them
        ' into a new table, and Rows(0) takes the first of them. If no row matches, Rows(0) raises
        ' an exception and no later field is updated. If several rows match, only the first row's
        ' flag counts.
        If New DataView(dtt_columnas, "columna = 'fax'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            ' The label style and the validator visibility are set together, so the visual mark
            ' and the actual check agree for this field.
            Me.lbl_fax.CssClass = "lblobligatorio"
            ' A required-field validator that is not visible is not rendered and is skipped by
            ' page validation. Toggling Visible is therefore what turns the check on or off.
            Me.rfv_fax.Visible = True
        Else
            Me.lbl_fax.CssClass = "lbl"
            Me.rfv_fax.Visible = False
        End If

        If New DataView(dtt_columnas, "columna = 'documento_codigo'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_documento_codigo.CssClass = "lblobligatorio"
            Me.rfv_documento_codigo.Visible = True
        Else
            Me.lbl_documento_codigo.CssClass = "lbl"
            Me.rfv_documento_codigo.Visible = False
        End If

        If New DataView(dtt_columnas, "columna = 'contacto'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_contacto.CssClass = "lblobligatorio"
            Me.rfv_contacto.Visible = True
        Else
            Me.lbl_contacto.CssClass = "lbl"
            Me.rfv_contacto.Visible = False
        End If

        If New DataView(dtt_columnas, "columna = 'cargo'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_cargo.CssClass = "lblobligatorio"
            Me.rvf_cargo.Visible = True
        Else
            Me.lbl_cargo.CssClass = "lbl"
            Me.rvf_cargo.Visible = False
        End If

        ' direccionUbicacion has no separate validator. Its input control carries the requirement
        ' itself through a_bln_obligatorio.
        If New DataView(dtt_columnas, "columna = 'direccionUbicacion'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_direccionUbicacion.CssClass = "lblobligatorio"

            ' Here the requirement is passed to the input control through a_bln_obligatorio,
            ' instead of by switching a validator on or off as the plain text fields do.
            Me.txt_direccionUbicacion.a_bln_obligatorio = True
        Else
            Me.lbl_direccionUbicacion.CssClass = "lbl"

            Me.txt_direccionUbicacion.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'telefono'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_telefono.CssClass = "lblobligatorio"
            Me.rfv_telefono.Visible = True
        Else
            Me.lbl_telefono.CssClass = "lbl"
            Me.rfv_telefono.Visible = False
        End If

        If New DataView(dtt_columnas, "columna = 'email'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_email.CssClass = "lblobligatorio"
            Me.rfv_email.Visible = True
        Else
            Me.lbl_email.CssClass = "lbl"
            Me.rfv_email.Visible = False
        End If


        If New DataView(dtt_columnas, "columna = 'documento_codigo'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_documento_codigo.CssClass = "lblobligatorio"
            Me.rfv_documento_codigo.Visible = True
        Else
            Me.lbl_documento_codigo.CssClass = "lbl"
            Me.rfv_documento_codigo.Visible = False
        End If

        ' Same pattern as direccionUbicacion: only the label class and the input control's
        ' a_bln_obligatorio change.
        If New DataView(dtt_columnas, "columna = 'motivoServicio'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_motivoServicio.CssClass = "lblobligatorio"

            Me.txt_motivoServicio.a_bln_obligatorio = True
        Else
            Me.lbl_motivoServicio.CssClass = "lbl"


            Me.txt_motivoServicio.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'duracionEstimada'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_duracionEstimada.CssClass = "lblobligatorio"
            Me.rfv_duracionEstimada.Visible = True
        Else
            Me.lbl_duracionEstimada.CssClass = "lbl"
            Me.rfv_duracionEstimada.Visible = False
        End If

        ' The date fields, whose names end in _fh or _ff, use fec_ controls. Like the composite
        ' text inputs, these controls take the requirement through a_bln_obligatorio.
        If New DataView(dtt_columnas, "columna = 'fecha_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_fecha_fh.CssClass = "lblobligatorio"


            Me.fec_fecha_fh.a_bln_obligatorio = True
        Else
            Me.lbl_fecha_fh.CssClass = "lbl"

            Me.fec_fecha_fh.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'fechaLimite_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_fechaLimite_fh.CssClass = "lblobligatorio"


            Me.fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            Me.lbl_fechaLimite_fh.CssClass = "lbl"


            Me.fec_fechaLimite_fh.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'fechaSugerida_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_fechaSugerida_fh.CssClass = "lblobligatorio"


            Me.fec_fechaSugerida_fh.a_bln_obligatorio = True
        Else
            Me.lbl_fechaSugerida_fh.CssClass = "lbl"

            Me.fec_fechaSugerida_fh.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'fechaCompromiso_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_fechaCompromiso_fh.CssClass = "lblobligatorio"


            Me.fec_fechaCompromiso_fh.a_bln_obligatorio = True
        Else
            Me.lbl_fechaCompromiso_fh.CssClass = "lbl"

            Me.fec_fechaCompromiso_fh.a_bln_obligatorio = False
        End If

        ' The flag is looked up under the exact name 'fechaGarantia_ff', so the rules table must
        ' use that spelling. A filter on a name that is absent from the table fails at Rows(0).
        If New DataView(dtt_columnas, "columna = 'fechaGarantia_ff'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_fechaGarantia_ff.CssClass = "lblobligatorio"


            Me.fec_fechaGarantia_ff.a_bln_obligatorio = True
        Else
            Me.lbl_fechaGarantia_ff.CssClass = "lbl"


            Me.fec_fechaGarantia_ff.a_bln_obligatorio = False
        End If

        ' From here on, the id_ columns map to bus_ controls, whose labels keep the id_ prefix.
        ' The requirement reaches each control through a_bln_obligatorio.
        If New DataView(dtt_columnas, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            Me.bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            Me.lbl_id_subtipoDocumento.CssClass = "lbl"
            Me.bus_subtipoDocumento.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'id_tipoServicio'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_tipoServicio.CssClass = "lblobligatorio"
            Me.bus_tipoServicio.a_bln_obligatorio = True
        Else
            Me.lbl_id_tipoServicio.CssClass = "lbl"
            Me.bus_tipoServicio.a_bln_obligatorio = False
        End If

        ' For id_usuario_asignado, the control and label names drop the id_ prefix, so control
        ' names cannot be derived mechanically from the filter string. The control is assigned
        ' before the label here, but the two assignments are independent, so their order has no
        ' effect.
        If New DataView(dtt_columnas, "columna = 'id_usuario_asignado'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.busUsuarioAsignado.a_bln_obligatorio = True
            Me.lbl_usuarioAsignado.CssClass = "lblobligatorio"
        Else
            Me.busUsuarioAsignado.a_bln_obligatorio = False
            Me.lbl_usuarioAsignado.CssClass = "lbl"
        End If

        If New DataView(dtt_columnas, "columna = 'id_departamentoSolicitud'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_departamentoSolicitud.CssClass = "lblobligatorio"
            Me.bus_departamentoSolicitud.a_bln_obligatorio = True
        Else
            Me.lbl_id_departamentoSolicitud.CssClass = "lbl"
            Me.bus_departamentoSolicitud.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'id_usuario_coordinador'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_usuario_coordinador.CssClass = "lblobligatorio"
            Me.bus_usuario_coordinador.a_bln_obligatorio = True
        Else
            Me.lbl_id_usuario_coordinador.CssClass = "lbl"
            Me.bus_usuario_coordinador.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'id_tercero_cliente'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_tercero_cliente.CssClass = "lblobligatorio"
            Me.bus_tercero_cliente.a_bln_obligatorio = True
        Else
            Me.lbl_id_tercero_cliente.CssClass = "lbl"
            Me.bus_tercero_cliente.a_bln_obligatorio = False
        End If

        ' Example: if the id_sucursal row has requerido True, lbl_id_sucursal gets the
        ' lblobligatorio class and bus_sucursal.a_bln_obligatorio becomes True. If the flag is
        ' False, the label gets lbl and the property becomes False.
        If New DataView(dtt_columnas, "columna = 'id_sucursal'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_sucursal.CssClass = "lblobligatorio"
            Me.bus_sucursal.a_bln_obligatorio = True
        Else
            Me.lbl_id_sucursal.CssClass = "lbl"
            Me.bus_sucursal.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'id_equipo'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_equipo.CssClass = "lblobligatorio"
            Me.bus_equipo.a_bln_obligatorio = True
        Else
            Me.lbl_id_equipo.CssClass = "lbl"
            Me.bus_equipo.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'id_sistema'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_sistema.CssClass = "lblobligatorio"
            Me.bus_sistema.a_bln_obligatorio = True
        Else
            Me.lbl_id_sistema.CssClass = "lbl"
            Me.bus_sistema.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'id_prioridadDocumento'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            Me.bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            Me.lbl_id_prioridadDocumento.CssClass = "lbl"
            Me.bus_prioridadDocumento.a_bln_obligatorio = False
        End If


        If New DataView(dtt_columnas, "columna = 'id_zona'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_zona.CssClass = "lblobligatorio"
            Me.bus_zona.a_bln_obligatorio = True
        Else
            Me.lbl_id_zona.CssClass = "lbl"
            Me.bus_zona.a_bln_obligatorio = False
        End If


        If New DataView(dtt_columnas, "columna = 'id_contrato'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_contrato.CssClass = "lblobligatorio"
            Me.bus_contrato.a_bln_obligatorio = True
        Else
            Me.lbl_id_contrato.CssClass = "lbl"
            Me.bus_contrato.a_bln_obligatorio = False
        End If

        If New DataView(dtt_columnas, "columna = 'id_contrato'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_contrato.CssClass = "lblobligatorio"
            Me.bus_contrato.a_bln_obligatorio = True
        Else
            Me.lbl_id_contrato.CssClass = "lbl"
            Me.bus_contrato.a_bln_obligatorio = False
        End If

        ' Each filter string is a literal DataView expression compared against columna. Renaming a
        ' column in the rules table therefore means changing the quoted name here as well.
        If New DataView(dtt_columnas, "columna = 'id_tercero_proveedor'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_id_tercero_proveedor.CssClass = "lblobligatorio"
            Me.bus_tercero_proveedor.a_bln_obligatorio = True
        Else
            Me.lbl_id_tercero_proveedor.CssClass = "lbl"
            Me.bus_tercero_proveedor.a_bln_obligatorio = False
        End If


        ' reclamacionFabrica and enTaller return to the validator pattern: their rfv_ controls are
        ' shown or hidden instead of a property being set on the input.
        If New DataView(dtt_columnas, "columna = 'reclamacionFabrica'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_reclamacionFabrica.CssClass = "lblobligatorio"
            Me.rfv_reclamacionFabrica.Visible = True
        Else
            Me.lbl_reclamacionFabrica.CssClass = "lbl"
            Me.rfv_reclamacionFabrica.Visible = False
        End If

        ' This is the last block. If the enTaller row is missing, the exception is raised only
        ' after every earlier field has already been updated.
        If New DataView(dtt_columnas, "columna = 'enTaller'", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            Me.lbl_enTaller.CssClass = "lblobligatorio"
            Me.rfv_enTaller.Visible = True
        Else
            Me.lbl_enTaller.CssClass = "lbl"
            Me.rfv_enTaller.Visible = False
        End If

    End Sub




End Class
End Namespace
