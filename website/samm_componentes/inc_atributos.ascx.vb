' Shows and manages the attributes of one attribute section through a grid and two popup buttons.
' s_enlazar stores the section id, which the refresh button and the new-record popup later reuse.
' For a positive id it shows the grid and buttons, rebinds the attribute list and enables create
' or edit from the current role's permissions; otherwise it hides them. Selecting a grid row
' points the edit button's popup at that attribute's id.
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Public Class controles_equ_inc_atributos
    Inherits Componente

    Protected WithEvents bti_nuevo As Global.controles.BotonImagen
    Protected WithEvents bti_editar As Global.controles.BotonImagen
    Protected WithEvents bti_actualizar As Global.controles.BotonImagen
    Protected WithEvents gri_atributo As Global.website.samm_controles.controles_grilla

    Protected Sub gri_atributo_Seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles gri_atributo.Seleccionar
        ' The popup opens on the client and return false stops the postback, so editing happens in
        ' the popup window.
        bti_editar.OnClientClick = "popup_ventanaNuevo('cat_atributo','','','','&id=" & gri_atributo.a_int_valorSeleccionado & "');return false;"
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinds with the section id kept by the last s_enlazar call.
        s_enlazar(a_int_idRegistro)
    End Sub

    Public Overrides Sub s_enlazar(p_idSeccion As Integer)
        MyBase.s_enlazar(p_idSeccion)
        a_int_idRegistro = p_idSeccion
        If p_idSeccion > 0 Then
            Me.s_mostrarControles()
            Me.s_enlazarGrilla()
            Dim _seg As New Seguridad
            _seg.s_setPermisos(web.f_str_rolActual)
            bti_nuevo.Enabled = _seg.f_bln_tienePermiso("cat_atributo", "crear")
            bti_editar.Enabled = _seg.f_bln_tienePermiso("cat_atributo", "editar")
            bti_nuevo.OnClientClick = "popup_ventanaNuevo('cat_atributo','' ,'' ,'' ,'&sec=" & a_int_idRegistro & "');return false;"
        Else
            Me.s_ocultarControles()
        End If

    End Sub

    Private Sub s_mostrarControles()
        gri_atributo.Visible = True
        bti_editar.Visible = True
        bti_nuevo.Visible = True
    End Sub


    Private Sub s_ocultarControles()
        gri_atributo.Visible = False
        bti_editar.Visible = False
        bti_nuevo.Visible = False
    End Sub

    Private Sub s_enlazarGrilla()
        ' The company filter is applied only when cat_seccionAtributo is a multi-company table;
        ' otherwise an empty company string is passed.
        Dim _dtt As DataTable = cat_atributo.f_dttcat_atributos("id_seccionAtributo=" & a_int_idRegistro, "", "id,atributo,equ_tipoatributo_tipoatributo,gen_unidad_unidad,nombreControl,esvariable,resaltado,valorminimo,valormaximo",
                                                                IIf(Aplicacion.f_bol_tablaMultiempresa("cat_seccionAtributo"),
                                                                    web.f_str_empresaActual,
                                                                    ""))
        gri_atributo.s_enlazar(_dtt, False)
    End Sub

End Class
End Namespace
