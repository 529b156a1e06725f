#Region "Información"
'name:    cat_inc_opciones.ascx
'Review Date: 22/JUNIO/2014
#End Region

Option Strict On
Option Explicit On

Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica.Miscelanea
Imports website.samm_controles
Imports website.samm_web
Namespace samm_componentes
''' <summary>
''' Code-behind for a component that lists, creates, edits and deactivates the options of the
''' attribute held in a_int_idRegistro. Each button's state is driven by the user's permissions.
''' </summary>
Public Class controles_cat_inc_opciones
    Inherits Componente

#Region "Eventos"

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub gri_opcionAtributo_Seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles gri_opcionAtributo.Seleccionar
        ' The edit popup gets the selected option and its attribute in the query text; option 8 of
        ' attribute 3 gives "&id=8&atr=3". Returning false keeps the click on the client.
        bti_editar.OnClientClick = "popup_ventanaNuevo('equ_opcionAtributo','','','','&id=" & gri_opcionAtributo.a_int_valorSeleccionado & "&atr=" & Me.a_int_idRegistro & "');return false;"
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_eliminar.Click
        If gri_opcionAtributo.a_int_valorSeleccionado > -1 Then
            Dim obj_opcionAtributo As New capadatos.samm_datos.equ_opcionAtributo(gri_opcionAtributo.a_int_valorSeleccionado, web.f_int_usuarioActual) With {.a_bol_active = False}
            ' The message returned by the activation call is discarded, and the grid is rebound
            ' either way.
            obj_opcionAtributo.f_strActivar(Nothing)
            s_enlazar(a_int_idRegistro)
        End If
    End Sub
#End Region

#Region "Metodos"

    Public Overrides Sub s_enlazar(ByVal p_idAtributo As Integer)
        MyBase.s_enlazar(p_idAtributo)
        ' The id is stored so that the grid query, the new-option popup and later rebinds all use
        ' it.
        a_int_idRegistro = p_idAtributo
        bti_nuevo.Enabled = a_obj_seg.f_bln_tienePermiso("equ_opcionAtributo", "crear")
        bti_editar.Enabled = a_obj_seg.f_bln_tienePermiso("equ_opcionAtributo", "editar")
        bti_eliminar.Enabled = a_obj_seg.f_bln_tienePermiso("equ_opcionAtributo", "eliminar")
        bti_importarOpcionAtributoDependiente.Enabled = a_obj_seg.f_bln_tienePermiso("equ_opcionAtributo", "importarOptAtbDpt")
        bti_importarOpcionAtributoDependiente.OnClientClick = "javascript: popup_ventanaNuevo('equ_opcionAtributoDependiente','com');return false;"
        If p_idAtributo > 0 Then 'no nuevo
            Dim obj_atributo As New cat_atributo(p_idAtributo, web.f_int_usuarioActual)
            ' The grid and its buttons appear only for the four attribute type values listed. All
            ' other types, and new attributes, hide them.
            If obj_atributo.a_int_id_tipoAtributo = 4 _
            Or obj_atributo.a_int_id_tipoAtributo = 10 _
            Or obj_atributo.a_int_id_tipoAtributo = 5 _
            Or obj_atributo.a_int_id_tipoAtributo = 9 Then

                s_mostrarControles()
                s_enlazarGrilla()
                bti_nuevo.OnClientClick = "popup_ventanaNuevo('equ_opcionAtributo','' ,'' ,'' ,'&atr=" & Me.a_int_idRegistro & "');return false;"

            Else
                s_ocultarControles()
            End If
        Else 'Atributo nuevo
            s_ocultarControles()
        End If
    End Sub

    Private Sub s_mostrarControles()
        Me.gri_opcionAtributo.Visible = True
        bti_editar.Visible = True
        bti_nuevo.Visible = True
        bti_eliminar.Visible = True
    End Sub

    Private Sub s_ocultarControles()
        Me.gri_opcionAtributo.Visible = False
        bti_editar.Visible = False
        bti_nuevo.Visible = False
        bti_eliminar.Visible = False
    End Sub

    Private Sub s_enlazarGrilla()
        Dim dtt_opcionAtributo As DataTable
        ' The company filter is passed only when cat_atributo is a multi-company table; otherwise
        ' an empty string is sent.
        dtt_opcionAtributo = capadatos.samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & Me.a_int_idRegistro, "", "id,opcionatributo,orden", CStr(IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_atributo"), web.f_str_empresaActual, "")))
        Me.gri_opcionAtributo.s_enlazar(dtt_opcionAtributo, False)
    End Sub

#End Region
End Class
End Namespace
