' Binds the atri_atributos child control to a document and passes its accept event upward.
' s_enlazar loads the document and its state; only for a state coded "CER" does it check the
' current role's permission to edit additional information, then binds the child in use mode 2.
Imports samm_logica
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_doc_inc_datosEquipo
    Inherits Componente
    Public Overrides Sub s_enlazar(p_str As Integer)
        MyBase.s_enlazar(p_str)
        Dim oDocumento As New capadatos.samm_datos.doc_documento(p_str, -1)
        Dim oEstadoTipoDocumento As New capadatos.samm_datos.doc_estadoTipoDocumento(oDocumento.a_int_id_estadoTipoDocumento, -1)
        ' The permission event name ends in the document type id, so type 4 gives
        ' editarInformacionAdicionalDocumentoCerrado_4.
        Dim clase_nombreEvento As String = "editarInformacionAdicionalDocumentoCerrado_" & oDocumento.a_int_id_tipodocumento().ToString

        atri_atributos.a_bol_validarPermisoDocumentoCerrado = (oEstadoTipoDocumento.a_str_estadoTipoDocumento_codigo = "CER")
        atri_atributos.a_bol_permisoEditarInformacionAdicionalDocumentoCerrado = False
        If atri_atributos.a_bol_validarPermisoDocumentoCerrado Then
            Dim oSeguridad As New Seguridad
            oSeguridad.s_setPermisos(samm_web.web.f_str_rolActual)
            atri_atributos.a_bol_permisoEditarInformacionAdicionalDocumentoCerrado = oSeguridad.f_bln_tienePermiso("inc_datosEquipo", clase_nombreEvento)
        End If
        atri_atributos.a_int_idRegistro = Int32.Parse(p_str)
        atri_atributos.a_int_uso = 2
        atri_atributos.s_enlazar()
        m_bln_bloquearBotones = Documento.f_bln_puedeEditar(Me.a_int_idRegistro)
    End Sub

    Protected Sub atri_atributos_aceptar(sender As Object, e As EventArgs) Handles atri_atributos.aceptar
        m_bln_cerrarAlAceptar = True
        ' The grid refresh argument is "actualiza|" plus the child's command argument, raised
        ' before the base accept.
        OnActualizaGrilla(New CommandEventArgs("guardarRegistro", "actualiza|" & CType(e, CommandEventArgs).CommandArgument))
        MyBase.OnAceptar(Nothing)
    End Sub
End Class
End Namespace
