' Binds the attribute editor to the given record, with use 1 on pages under an "equ" directory and
' use 2 elsewhere. The import button is enabled only when the current role has the "compartir"
' permission on equ_equipoAtributo. Accepting in the editor closes this component.
Imports website.samm_web.web
Imports System.Web.UI

Namespace samm_componentes
Partial Class controles_equ_inc_datosEquipo
    Inherits Componente

    Public Overrides Sub s_enlazar(ByVal p_str As Integer)
        MyBase.s_enlazar(p_str)

        atri_atributos.a_int_idRegistro = Integer.Parse(p_str)

        atri_atributos.a_int_uso = 2
        If Me.Page.TemplateSourceDirectory.Contains("equ") Then
            atri_atributos.a_int_uso = 1
        End If

        atri_atributos.s_enlazar()
        Dim seg = New samm_logica.Seguridad()
        seg.s_setPermisos(f_str_rolActual())
        CType(bti_importar, Web.UI.WebControls.ImageButton).Enabled = seg.f_bln_tienePermiso("equ_equipoAtributo", "compartir")
        CType(bti_importar, Web.UI.WebControls.ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('equ_equipoAtributo','com');return false;"

    End Sub

    Protected Sub atri_atributos_aceptar(sender As Object, e As System.EventArgs) Handles atri_atributos.aceptar
        m_bln_cerrarAlAceptar = True
        MyBase.OnAceptar(Nothing)
    End Sub

End Class
End Namespace
