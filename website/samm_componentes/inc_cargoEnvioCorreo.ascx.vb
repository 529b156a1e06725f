' Shows the mail-sending options for one job position as checkboxes, ticks those stored as active
' for it, and saves the ticked ids on accept. s_enlazar keeps the position id in ViewState and
' binds the list, then s_seleccionar marks stored choices. s_guardar sends the array from
' f_intV_crearLista with the current company and licence.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Public Class controles_seg_inc_cargoEnvioCorreo
    Inherits Componente

    ''' <summary>
    ''' ViewState carries the id across the accept postback, so s_enlazar has to set it before the
    ''' click.
    ''' </summary>
    Public Property a_int_idCargo() As Integer
        Get
            Return ViewState("a_int_idCargo")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idCargo") = Value
        End Set
    End Property

    Protected Sub btn_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_aceptar.Click
        s_guardar()
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_idCargo As Integer)
        MyBase.s_enlazar(p_int_idCargo)
        a_int_idCargo = p_int_idCargo
        ' Only id and enviocorreo are requested, and they become each item's value and text.
        Dim dtt_envioCorreo As DataTable = gen_envioCorreo.f_dttgen_envioCorreos("", "", "id, enviocorreo", samm_web.web.f_str_empresaActual())
        cbl_correo.DataSource = dtt_envioCorreo
        cbl_correo.DataTextField = "enviocorreo"
        cbl_correo.DataValueField = "id"
        cbl_correo.DataBind()
        s_seleccionar()
    End Sub

    Private Sub s_seleccionar()
        Dim dtt_infoEnvioCorreo As DataTable = seg_cargo_envioCorreo.f_dttseg_cargo_envioCorreos("id_cargo=" & a_int_idCargo, "", "id_enviocorreo, active ", samm_web.web.f_str_empresaActual())

        For Each dr As DataRow In dtt_infoEnvioCorreo.Rows
            ' Inactive rows leave their item unticked, so only active links show as ticked.
            If dr("active") Then
                cbl_correo.Items.FindByValue(dr("id_enviocorreo")).Selected = True
            End If
        Next
    End Sub

    Private Sub s_guardar()
        Dim int_idstblCargoEnvioCorreo As Integer()
        int_idstblCargoEnvioCorreo = f_intV_crearLista()
        Dim bctl_CargoEnvioCorreo As New seg_cargo_envioCorreo(samm_web.web.f_int_usuarioActual())
        bctl_CargoEnvioCorreo.f_str_actualizarXcargo(int_idstblCargoEnvioCorreo, a_int_idCargo, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))
    End Sub

    Private Function f_intV_crearLista() As Integer()
        ' Begins as an empty array and grows by one slot per ticked item. With nothing ticked, a
        ' zero-length array is saved.
        Dim int_idstblCargoEnvioCorreo(0) As Integer
        ReDim Preserve int_idstblCargoEnvioCorreo(UBound(int_idstblCargoEnvioCorreo) - 1)
        For Each objItem As ListItem In cbl_correo.Items
            If objItem.Selected Then
                ReDim Preserve int_idstblCargoEnvioCorreo(UBound(int_idstblCargoEnvioCorreo) + 1)
                int_idstblCargoEnvioCorreo(UBound(int_idstblCargoEnvioCorreo)) = CInt(objItem.Value)
            End If
        Next
        Return int_idstblCargoEnvioCorreo
    End Function


End Class
End Namespace
