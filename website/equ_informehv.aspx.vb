' On first load, builds the application context from the token query value and, when that context
' reports a positive technician id, looks up that user's name and validates it with the pwd query
' value, creating an authentication ticket on success. It then sets the work order from idot and
' either redirects to the PDF export of a fixed report for the context's equipment or, when there
' is no equipment, writes the equipment, work order and technician ids as plain text.
Imports capadatos.samm_datos
Imports System.Web.UI

Public Class servicios_equ_informehv
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then

            Dim ao_AppSamm = New samm_web.AppSamm(Request.QueryString("token"))

            If ao_AppSamm.a_idTecnico > 0 Then
                ' The user row is only used when exactly one match comes back; zero or several
                ' rows skip authentication, but the rest of the method still runs.
                Dim dtt As DataTable = seg_usuario.f_dttseg_usuarios("id='" & ao_AppSamm.a_idTecnico & "'", "", "usuario,clave", "")

                If dtt.Rows.Count = 1 Then

                    Dim l_est_datos_retorno As samcore.est_VariablesAutenticacion =
                                    samcore.FabricaUsuario.f_obtenerUsuario().f_est_validarUsuario(CStr(dtt.Rows(0)("usuario")), Request.QueryString("pwd"), "01", Page.Session.SessionID)
                    If l_est_datos_retorno.bln_autenticado Then
                        samm_web.web.s_crearTicket(l_est_datos_retorno, "01")
                    End If

                End If
            End If

            Dim idReporte As Integer = 44
            ' A missing idot converts to 0, while non-numeric text makes CInt throw.
            ao_AppSamm.a_idOT = CInt(Request.QueryString("idot"))
            Dim a_idEquipo As Integer = ao_AppSamm.a_idEquipo

            If a_idEquipo > 0 Then
                ' Response.Redirect ends the response here, so the Response.Write below only runs
                ' when the equipment id is 0 or negative.
                Response.Redirect("~/forms/rep/exportarReporte.aspx?r=" & idReporte & "&acep=1&t=equ_equipo&id=" & a_idEquipo & "&exportPDF=1")
            End If

            Response.Write(a_idEquipo & "," & ao_AppSamm.a_idOT & "," & ao_AppSamm.a_idTecnico)
        End If

    End Sub

End Class
