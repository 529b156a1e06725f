' Popup for choosing which states of one document type a profile may use. s_establecerParametro
' reads a "profile|documentType" string, keeps the profile in ViewState and the type in
' a_int_idRegistro, lists that type's states as checkboxes and ticks those already active for the
' profile. On accept, the ticked states are merged with the profile's active states of all other
' document types, and the full set is sent to f_str_actualizarXperfil, which applies it to the
' whole profile. Success clears the message and raises OnAceptar with an "actualizar" command;
' failure shows the error text.
Option Explicit On

Imports website.samm_web
Imports System.Data.Common
Imports samm_web = website.samm_web.web
Imports System.Web.UI.WebControls
Imports System.Data
Imports website.samm_controles
Imports capadatos.samm_datos
Imports samm_logica.Miscelanea
Imports System.Web.UI
Namespace samm_componentes
Partial Class controles_doc_pop_estadoPerfiles
    Inherits Componente
    ''' <summary>
    ''' Profile id kept in ViewState so the save on postback targets the same profile.
    ''' </summary>
    Private Property a_int_idPerfil As Integer
        Get
            Return CInt(ViewState("a_int_idPerfil"))
        End Get
        Set(value As Integer)
            ViewState("a_int_idPerfil") = value
        End Set
    End Property

    ''' <summary>
    ''' For "5|12", profile 5 and document type 12; the base call runs first, then both ids are set
    ''' before the list is bound.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idPerfil = CInt(p_str.Split("|")(0))
        a_int_idRegistro = CInt(p_str.Split("|")(1))
        s_enlazarList()
    End Sub

    Private Sub s_enlazarList()
        ' States of the document type are read with columns aliased to id and estado for binding.
        Dim l_doc_estados As DataTable = doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id_tipoDocumento=" & a_int_idRegistro, "", "id,estadoTipoDocumento as estado", samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"))
        cbl_estados.DataSource = l_doc_estados
        cbl_estados.DataBind()
        ' Marking must follow DataBind, since the items only exist after binding.
        s_marcarChecks()
    End Sub

    Private Sub s_marcarChecks()
        'marcamos los ya seleccionados
        Dim l_dtt_estadosTDxPerfil As DataTable = doc_estadoTipoDocumento_perfil.f_dttdoc_estadoTipoDocumento_perfiles("active=1 and doc_estadoTipoDocumento_id_tipoDocumento=" & a_int_idRegistro & " and id_perfil=" & a_int_idPerfil, "", "id,id_estadoTipoDocumento as id_estado", samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento_perfil"))
        For Each l_itm As ListItem In cbl_estados.Items
            ' nowrap keeps each state label on a single line.
            l_itm.Attributes("style") = "white-space:nowrap;"
            For Each l_dtw As DataRow In l_dtt_estadosTDxPerfil.Rows
                'marcamos el check con los datos recorridos de la BD
                If l_dtw("id_estado") = CInt(l_itm.Value) Then
                    l_itm.Selected = True
                    Exit For
                End If
            Next
        Next
    End Sub


    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

    Private Sub s_guardar()
        Dim l_lis_estadosTDSeleccionados As New ArrayList()
        For Each l_itm As ListItem In cbl_estados.Items
            ' Item values are state ids, so the list holds ids of the ticked states of this
            ' document type.
            If l_itm.Selected Then l_lis_estadosTDSeleccionados.Add(CInt(l_itm.Value))
        Next

        'ahora agregamos los estados de otros tipos de documento del perfil (ya que estos se sobreescriben)
        Dim l_dtt_estadosTDxPerfilOtros As DataTable = doc_estadoTipoDocumento_perfil.f_dttdoc_estadoTipoDocumento_perfiles("active=1 and doc_estadoTipoDocumento_id_tipoDocumento<>" & a_int_idRegistro & " and id_perfil=" & a_int_idPerfil, "", "id,id_estadoTipoDocumento as id_estado", samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento_perfil"))
        ' If states 7 and 9 are ticked and the profile already has states 3 and 4 on other types,
        ' the list becomes 7, 9, 3, 4, so those other assignments are sent along instead of being
        ' left out.
        For Each l_dtw As DataRow In l_dtt_estadosTDxPerfilOtros.Rows
            l_lis_estadosTDSeleccionados.Add(CInt(l_dtw("id_estado")))
        Next

        'se guarda
        Dim l_eje_estadoPerfil As New doc_estadoTipoDocumento_perfil(samm_web.web.f_int_usuarioActual)
        Dim l_str_resultado As String = ""
        ' ToArray(GetType(Integer)) turns the ArrayList into an Integer array for the update call.
        l_str_resultado = l_eje_estadoPerfil.f_str_actualizarXperfil(CType(l_lis_estadosTDSeleccionados.ToArray(GetType(Integer)), Integer()), a_int_idPerfil, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento_perfil"), samm_web.web.f_str_licencia(True))
        ' An empty result means success.
        If l_str_resultado = "" Then
            lbl_mensaje.Text = ""
            OnAceptar(New CommandEventArgs("actualizar", True))
        Else
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & " - " & l_str_resultado
        End If

    End Sub
End Class
End Namespace
