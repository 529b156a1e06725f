' Lets the user copy the address and/or phone of one record onto a set of contacts. The control
' reads which record applies from the page path: the tercero page uses ter_tercero, and any other
' page uses ter_sucursal. s_establecerParametro must run first. It stores the record id and the
' contact ids, which btn_aceptar_Click reads on a later postback. The click builds a SQL SET
' fragment from the checked boxes and passes it to Tercero.f_str_actualizardatosContacto. When
' that call returns an empty message, the control raises OnAceptar.
Imports samm_logica
Imports website.samm_web
Imports capadatos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Class controles_ter_pop_actualizarContactos
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so the ids survive until the accept click, which arrives in a later
    ''' request.
    ''' </summary>
    Public Property a_str_idsContacto As String
        Get
            Return Me.ViewState("a_str_idsContacto")
        End Get
        Set(value As String)
            Me.ViewState("a_str_idsContacto") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(p_str As String)

        ' The literal "empty" hides the checkboxes and the accept button and shows only a red
        ' error text.
        If p_str = "empty" Then
            lbl_msg.Visible = True
            lbl_msg.Attributes.Add("style", "color:red;font-weight:bold")
            lbl_msg.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_msgError")
            chk_dir.Visible = False
            chk_tel.Visible = False
            btn_aceptar.Visible = False
        Else
            MyBase.s_establecerParametro(p_str)
            ' The parameter needs a "|" separator, or index 1 throws. For "A|12" the record id is
            ' 12 and the contact ids are "A".
            a_int_idRegistro = p_str.Split("|")(1)
            a_str_idsContacto = p_str.Split("|")(0)
            chk_dir.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_direccion")
            chk_tel.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_telefono")
        End If
    End Sub

    Protected Sub btn_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_aceptar.Click
        lbl_mensaje.Text = ""
        Dim l_str_set As String = ""
        Dim l_obj_sucursal As samm_datos.ter_sucursal = Nothing
        Dim l_obj_tercero As samm_datos.ter_tercero = Nothing

        Dim l_str_dir As String = ""
        Dim l_str_tel As String = ""

        ' The request path alone decides whether the values come from a tercero or a sucursal.
        If Page.Request.Path.Contains("ter_tercero.aspx") Then
            l_obj_tercero = New samm_datos.ter_tercero(a_int_idRegistro, -1)
            l_str_dir = l_obj_tercero.a_str_direccion
            l_str_tel = l_obj_tercero.a_str_telefono
        Else
            l_obj_sucursal = New samm_datos.ter_sucursal(a_int_idRegistro, -1)
            l_str_dir = l_obj_sucursal.a_str_Direccion
            l_str_tel = l_obj_sucursal.a_str_telefono
        End If

        If chk_dir.Checked Then
            ' Appending "" turns Nothing into an empty string. Quotes are doubled, so D'Or 5
            ' becomes [direccion]='D''Or 5'.
            l_str_set = "[direccion]='" + (l_str_dir & "").Replace("'", "''") + "'"
        End If
        If chk_tel.Checked Then
            ' With both boxes checked, the phone assignment is joined to the address one with a
            ' comma.
            If l_str_set <> "" Then
                l_str_set += ",[telefono]='" + (l_str_tel & "").Replace("'", "''") + "'"
            Else
                l_str_set = "[telefono]='" + (l_str_tel & "").Replace("'", "''") + "'"
            End If
        End If
        ' If neither box is checked, nothing is updated and only a notice is shown.
        If l_str_set = "" Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizaContactos")
        Else
            lbl_mensaje.Text = Tercero.f_str_actualizardatosContacto(a_str_idsContacto, l_str_set, web.f_str_empresaActual)

            ' An empty message from the update counts as success and triggers the accept event.
            If lbl_mensaje.Text = "" Then
                OnAceptar(Nothing, New CommandEventArgs("-", "-"))
            End If

        End If




    End Sub


End Class
End Namespace
