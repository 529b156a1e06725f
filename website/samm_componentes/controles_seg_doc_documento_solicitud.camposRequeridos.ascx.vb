' Decides which fields of the document request form are mandatory, using a configuration table
' rather than fixed markup. camposRequeridosObligatorios loads a DataTable from
' camposRequeridosSol.f_dtt_document(1) whose rows pair a field name in 'columna' with a boolean
' 'requerido' flag. For each form field it filters that table to the matching row and applies one
' of two states. In the first, the label gets the CSS class "lblobligatorio" and the field's
' required check is switched on; in the second, the label gets "lbl" and the check is switched
' off. Plain inputs are enforced through a RequiredFieldValidator, while the custom search, date
' and text controls receive the flag through a_bln_obligatorio.
Imports website.samm_componentes.Enumerados
Imports website.interface_sam_ws

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_solicitud
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Server controls bound by id to the control's markup; WithEvents lets handlers in the partial
    ''' class attach to their events with Handles.
    ''' </summary>
    Protected WithEvents lbl_id_subtipoDocumento As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_subtipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_documento_codigo As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Shown or hidden by camposRequeridosObligatorios according to the 'documento_codigo' row of
    ''' the configuration table.
    ''' </summary>
    Protected WithEvents rfv_documento_codigo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_fecha_fh As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_notas As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_id_tercero_proveedor As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_tercero_proveedor As Global.website.samm_controles.controles_busquedaAvanzada
    ''' <summary>
    ''' Receives only a CSS class from the 'solucionTelefonica' row; no validator or obligatory flag
    ''' is set for it here.
    ''' </summary>
    Protected WithEvents rbl_solucionTelefonica As Global.System.Web.UI.WebControls.RadioButtonList

    ''' <summary>
    ''' Every block repeats one pattern, so making a new field configurable means adding a block
    ''' here for its 'columna' name. Rows(0) throws IndexOutOfRangeException when the filtered view
    ''' is empty, so the table must contain a row for every name queried below. If a name appears
    ''' more than once, only the first matching row is read.
    ''' </summary>
    Private Sub camposRequeridosObligatorios()
        ' Fetched once and reused by every filter below; each DataView builds a new filtered copy
        ' with ToTable just to read one cell.
        Dim dtt_muestra As DataTable = camposRequeridosSol.f_dtt_document(1)

        'lbl_fax'
        lbl_fax.CssClass = "lblobligatorio"
        ' Worked case: if the 'fax' row has requerido = True, lbl_fax ends with "lblobligatorio"
        ' and rfv_fax is rendered. If it is False, the label falls back to "lbl" and the validator
        ' is hidden. A validator that is not Visible is skipped by page validation and emits no
        ' client script, so the field may then be left blank.
        If New DataView(dtt_muestra, "columna = 'fax'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_fax.CssClass = "lblobligatorio"
            rfv_fax.Visible = True
        Else
            lbl_fax.CssClass = "lbl"
            rfv_fax.Visible = False
        End If

        'bus_UsuarioAsignado'
        If New DataView(dtt_muestra, "columna = 'id_usuario_asignado'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_usuarioAsignado.CssClass = "lblobligatorio"
            bus_UsuarioAsignado.a_bln_obligatorio = True
        Else
            lbl_usuarioAsignado.CssClass = "lbl"
            bus_UsuarioAsignado.a_bln_obligatorio = False
        End If

        'txt_documento_codigo'
        If New DataView(dtt_muestra, "columna = 'documento_codigo'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_documento_codigo.CssClass = "lblobligatorio"
            rfv_documento_codigo.Visible = True
        Else
            lbl_documento_codigo.CssClass = "lbl"
            rfv_documento_codigo.Visible = False
        End If

        'txt_cargo'
        If New DataView(dtt_muestra, "columna = 'cargo'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_cargo.CssClass = "lblobligatorio"
            rfv_cargo.Visible = True
        Else
            lbl_cargo.CssClass = "lbl"
            rfv_cargo.Visible = False
        End If

        'txt_direccion'
        If New DataView(dtt_muestra, "columna = 'direccion'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            ' The address box is a custom text control, so it is driven by a_bln_obligatorio like
            ' the search and date controls, not by a RequiredFieldValidator.
            lbl_direccion.CssClass = "lblobligatorio"
            txt_direccion.a_bln_obligatorio = True
        Else
            lbl_direccion.CssClass = "lbl"
            txt_direccion.a_bln_obligatorio = False
        End If

        'txt_telefono'
        If New DataView(dtt_muestra, "columna = 'telefono'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_telefono.CssClass = "lblobligatorio"
            rfv_telefono.Visible = True
            ' The telephone validator is the only one here that is also disabled, not just hidden.
            ' Either condition alone makes it pass without checking the field.
            rfv_telefono.Enabled = True
        Else
            lbl_telefono.CssClass = "lbl"
            rfv_telefono.Visible = False
            rfv_telefono.Enabled = False
        End If

        'txt_email'
        If New DataView(dtt_muestra, "columna = 'email'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_email.CssClass = "lblobligatorio"
            rfv_email.Visible = True
        Else
            lbl_email.CssClass = "lbl"
            rfv_email.Visible = False
        End If

        'fec_fecha_fh'
        If New DataView(dtt_muestra, "columna = 'fecha_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_fecha_fh.CssClass = "lblobligatorio"
            fec_fecha_fh.a_bln_obligatorio = True
        Else
            lbl_fecha_fh.CssClass = "lbl"
            fec_fecha_fh.a_bln_obligatorio = False
        End If

        'fec_fechaLimite_fh'
        If New DataView(dtt_muestra, "columna = 'fechaLimite_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_fechaLimite_fh.CssClass = "lblobligatorio"
            fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            lbl_fechaLimite_fh.CssClass = "lbl"
            fec_fechaLimite_fh.a_bln_obligatorio = False
        End If

        'fec_fechasugerida_ff'
        If New DataView(dtt_muestra, "columna = 'fechaSugerida_fh'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_fechasugerida_ff.CssClass = "lblobligatorio"
            fec_fechasugerida_ff.a_bln_obligatorio = True
        Else
            lbl_fechasugerida_ff.CssClass = "lbl"
            fec_fechasugerida_ff.a_bln_obligatorio = False
        End If

        ' The subtype search follows the same label-plus-flag pattern, driven by the
        ' 'id_subtipoDocumento' row.
        If New DataView(dtt_muestra, "columna = 'id_subtipoDocumento'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False
        End If

        'bus_departamentoSolicitud'
        If New DataView(dtt_muestra, "columna = 'id_departamentoSolicitud'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_id_departamentoSolicitud.CssClass = "lblobligatorio"
            bus_departamentoSolicitud.a_bln_obligatorio = True
        Else
            lbl_id_departamentoSolicitud.CssClass = "lbl"
            bus_departamentoSolicitud.a_bln_obligatorio = False
        End If

        'bus_tercero_cliente'
        If New DataView(dtt_muestra, "columna = 'id_tercero_cliente'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_id_tercero_cliente.CssClass = "lblobligatorio"
            bus_tercero_cliente.a_bln_obligatorio = True
        Else
            lbl_id_tercero_cliente.CssClass = "lbl"
            bus_tercero_cliente.a_bln_obligatorio = False
        End If

        'bus_sucursal'
        If New DataView(dtt_muestra, "columna = 'id_sucursal'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_id_sucursal.CssClass = "lblobligatorio"
            bus_sucursal.a_bln_obligatorio = True
        Else
            lbl_id_sucursal.CssClass = "lbl"
            bus_sucursal.a_bln_obligatorio = False
        End If

        'bus_equipo'
        If New DataView(dtt_muestra, "columna = 'id_equipo'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_id_equipo.CssClass = "lblobligatorio"
            bus_equipo.a_bln_obligatorio = True
        Else
            lbl_id_equipo.CssClass = "lbl"
            bus_equipo.a_bln_obligatorio = False
        End If

        'bus_prioridadDocumento'
        If New DataView(dtt_muestra, "columna = 'id_prioridadDocumento'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            lbl_id_prioridadDocumento.CssClass = "lbl"
            bus_prioridadDocumento.a_bln_obligatorio = False
        End If

        'bus_zona'
        If New DataView(dtt_muestra, "columna = 'id_zona'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_id_zona.CssClass = "lblobligatorio"
            bus_zona.a_bln_obligatorio = True
        Else
            lbl_id_zona.CssClass = "lbl"
            bus_zona.a_bln_obligatorio = False
        End If

        'bus_tercero_proveedor'
        If New DataView(dtt_muestra, "columna = 'id_tercero_proveedor'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_id_tercero_proveedor.CssClass = "lblobligatorio"
            bus_tercero_proveedor.a_bln_obligatorio = True
        Else
            lbl_id_tercero_proveedor.CssClass = "lbl"
            bus_tercero_proveedor.a_bln_obligatorio = False
        End If

        'txt_solicitante'
        If New DataView(dtt_muestra, "columna = 'solicitante'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            ' The requester is a plain text input, so its requirement is enforced by showing or
            ' hiding rfv_solicitante.
            lbl_solicitante.CssClass = "lblobligatorio"
            rfv_solicitante.Visible = True
        Else
            lbl_solicitante.CssClass = "lbl"
            rfv_solicitante.Visible = False
        End If

        'bus_medioSolicitud'
        If New DataView(dtt_muestra, "columna = 'id_medioSolicitud'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_id_medioSolicitud.CssClass = "lblobligatorio"
            bus_medioSolicitud.a_bln_obligatorio = True
        Else
            lbl_id_medioSolicitud.CssClass = "lbl"
            bus_medioSolicitud.a_bln_obligatorio = False
        End If

        'txt_notas'
        If New DataView(dtt_muestra, "columna = 'motivoServicio'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            lbl_notas.CssClass = "lblobligatorio"
            txt_notas.a_bln_obligatorio = True
        Else
            lbl_notas.CssClass = "lbl"
            txt_notas.a_bln_obligatorio = False
        End If

        'rbl_solucionTelefonica'
        If New DataView(dtt_muestra, "columna = 'solucionTelefonica'", "", DataViewRowState.CurrentRows).ToTable.Rows(0)("requerido") = True Then
            ' The radio list itself takes the label style, since there is no separate label for it
            ' in this method.
            rbl_solucionTelefonica.CssClass = "lblobligatorio"
        Else
            rbl_solucionTelefonica.CssClass = "lbl"
        End If

    End Sub
End Class
End Namespace
