' Shows the parameters tied to a license's catalog, each with its stored value and serial-part
' flag, and saves the grid back as license-parameter rows. s_enlazar builds the rows from the
' catalog's active parameters. It adds display columns and fills them from the license's active
' assignments. The accept handler pads each value with zeros and then inserts a new row or updates
' the existing active one.
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Public Class controles_lic_inc_parametros
    Inherits Componente

#Region "Metodos"


    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        Dim l_lic_licencia As New lic_licencia(p_id, -1)

        ' The subquery keeps only parameters actively linked to the catalog of this license.
        Dim l_dttLicencia As DataTable = lic_parametro.f_dttlic_parametros("id in (select id_parametro from lic_catalogo_parametro where active=1 and id_catalogo=" & l_lic_licencia.a_int_id_catalogo & ")", "", "id,parametro", web.f_str_empresaActual("lic_parametro"))
        Dim l_dttParamAsig As DataTable = lic_licencia_parametro.f_dttlic_licencia_parametros("id_licencia=" & p_id & " and active=1", "", "id_parametro, valor,esParteSerial", web.f_str_empresaActual("lic_licencia_parametro"))

        ' These columns are added so the grid fields exist even for parameters with no assignment.
        l_dttLicencia.Columns.Add("valor")
        l_dttLicencia.Columns.Add("txt_chk")
        l_dttLicencia.Columns.Add("esparte", GetType(Boolean))
        grvValores.Columns(2).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_lic", "esParteSerial")

        ' Rows.Count compared with Nothing is compared with 0, so this branch runs when at least
        ' one assignment exists.
        If l_dttParamAsig.Rows.Count <> Nothing Then

            Dim l_dtvAsignados As New DataView(l_dttParamAsig)
            For Each l_dtrFila As DataRow In l_dttLicencia.Rows
                ' The view is re-filtered for each catalog parameter, and the first matching
                ' assignment supplies the flag and value. Unmatched rows keep an empty valor.
                l_dtvAsignados.RowFilter = "id_parametro=" & l_dtrFila("id")
                l_dtrFila("esparte") = False
                l_dtrFila("txt_chk") = ""
                If l_dtvAsignados.Count > 0 Then
                    l_dtrFila("esparte") = l_dtvAsignados(0)("esParteSerial")
                    l_dtrFila("valor") = l_dtvAsignados(0)("valor")
                End If
            Next
        Else
            ' With no assignments, every serial-part flag defaults to false.
            For Each l_dtrFila As DataRow In l_dttLicencia.Rows
                l_dtrFila("esparte") = False
            Next
        End If

        grvValores.DataSource = l_dttLicencia
        grvValores.DataBind()

    End Sub


#End Region

#Region "Eventos"


    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim l_lic_licencia_xParam As lic_licencia_parametro
        Dim l_dttParam As DataTable = lic_parametro.f_dttlic_parametros("", "", "id,parametro,parametro_codigo", web.f_str_empresaActual("lic_parametro"))

        For Each grvfilas_parametros As GridViewRow In grvValores.Rows
            l_lic_licencia_xParam = New lic_licencia_parametro(Me.a_int_idRegistro, web.f_int_usuarioActual)


            Dim lbl_id As Label = grvfilas_parametros.FindControl("lbl_id")
            l_lic_licencia_xParam.a_int_id_parametro = CInt(lbl_id.Text)

            Dim txtValor As TextBox = grvfilas_parametros.FindControl("txtValor")

            ' By default the pad length equals the text length, so PadLeft leaves the value
            ' unchanged.
            Dim l_intLongitudCodigoParam As Integer = txtValor.Text.Length
            ' A numeric parametro_codigo sets the pad length: with code "5", input "42" is stored
            ' as "00042". Longer input is not truncated.
            If IsNumeric((New DataView(l_dttParam, "id=" & CInt(lbl_id.Text), "", DataViewRowState.CurrentRows))(0)("parametro_codigo")) Then
                l_intLongitudCodigoParam = CInt((New DataView(l_dttParam, "id=" & CInt(lbl_id.Text), "", DataViewRowState.CurrentRows))(0)("parametro_codigo"))
            End If

            ' Empty input is stored empty instead of becoming a string of zeros.
            If txtValor.Text <> "" Then
                l_lic_licencia_xParam.a_str_valor = txtValor.Text.PadLeft(l_intLongitudCodigoParam, "0")
            Else
                l_lic_licencia_xParam.a_str_valor = txtValor.Text
            End If

            Dim checqueado As CheckBox = grvfilas_parametros.FindControl("chk_esParteSerial")
            l_lic_licencia_xParam.a_bol_esParteSerial = checqueado.Checked

            l_lic_licencia_xParam.a_int_id_licencia = Me.a_int_idRegistro

            Dim dttExiste As DataTable = lic_licencia_parametro.f_dttlic_licencia_parametros("id_licencia=" & Me.a_int_idRegistro & " and active=1 and id_parametro=" & lbl_id.Text, "", "id", web.f_str_empresaActual("lic_licencia_parametro"))
            ' A count of zero means no active row exists, so a new one is inserted. Otherwise only
            ' the value and flag of the first active row are updated.
            If dttExiste.Rows.Count = Nothing Then
                l_lic_licencia_xParam.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("lic_licencia_parametro"), Nothing)
            Else
                Dim licSoloActualizar As New lic_licencia_parametro(dttExiste.Rows(0)("id"), web.f_int_usuarioActual)
                licSoloActualizar.a_bol_esParteSerial = l_lic_licencia_xParam.a_bol_esParteSerial
                licSoloActualizar.a_str_valor = l_lic_licencia_xParam.a_str_valor
                licSoloActualizar.f_strActualizar(Nothing)
            End If
        Next
    End Sub

#End Region
End Class
End Namespace
