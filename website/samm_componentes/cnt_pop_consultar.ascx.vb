' Finds the contracts that a chosen piece of equipment is linked to and shows them in a grid.
' s_establecerParametro stores the record id and binds the equipment selector. The button click
' passes the selected equipment id to s_buscarEquipo, which reads the contract-equipment rows,
' fills each row's empty columns from its contract, binds the grid and sets a message saying
' whether any contract was found.
Option Explicit On

Imports System.Web.UI

Namespace samm_componentes
Partial Class controles_cnt_pop_consultar
        Inherits Componente

#Region "Metodos"

    ''' <summary>
    ''' metodo que permite recibir parametros 
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws if the parameter is not a whole number, so callers must pass a numeric id.
        Me.a_int_idRegistro = CInt(p_str)
        bus_equipo.s_enlazar()

    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Evento clic del boton buscar
    ''' </summary>
    Protected Sub bti_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_guardar.Click

        s_buscarEquipo(bus_equipo.ValorSeleccionado)
    End Sub

    Private Sub s_buscarEquipo(p_int_idEquipo As Integer)
        Dim l_dttCNTContratoEquipo As DataTable

        ' The query adds empty-string columns ('' as ...) so the returned table already has the
        ' tercero, tipoServicio, tipoContrato and lnk columns that the loop below fills. It is
        ' filtered by equipment id and the current company.
        l_dttCNTContratoEquipo = capadatos.samm_datos.cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_equipo=" & p_int_idEquipo,
                                                                                              "id_contrato",
                                                                                              "id,id_contrato,cnt_contrato_contrato,cnt_contrato_numero , cnt_contrato_fechaInicio_ff , cnt_contrato_fechaFin_ff , '' as ter_tercero_tercero, '' as gen_tipoServicio_tipoServicio, '' as cnt_tipoContrato_tipoContrato, '' as lnk",
                                                                                              website.samm_web.web.f_str_empresaActual)
        Dim l_dttContrato As DataTable

        For Each dr As DataRow In l_dttCNTContratoEquipo.Rows
            ' Each linked contract costs one extra query. Its id_contrato must match a contract
            ' row, because Rows(0) is read without a check.
            l_dttContrato = capadatos.samm_datos.cnt_contrato.f_dttcnt_contratos("id=" & dr("id_contrato"),
                                                                                  "",
                                                                                  "id,ter_tercero_tercero as tercero, gen_tipoServicio_tipoServicio as tipoServicio, cnt_tipoContrato_tipoContrato as tipoContrato",
                                                                                  website.samm_web.web.f_str_empresaActual)

            dr("ter_tercero_tercero") = l_dttContrato.Rows(0)("tercero")
            dr("gen_tipoServicio_tipoServicio") = l_dttContrato.Rows(0)("tipoServicio")
            dr("cnt_tipoContrato_tipoContrato") = l_dttContrato.Rows(0)("tipoContrato")
            ' For example, id_contrato 7 gives the site root followed by
            ' "/forms/cnt/cnt_contrato.aspx?id=7".
            dr("lnk") = website.samm_web.web.f_str_sitioWeb() & "/forms/cnt/cnt_contrato.aspx?id=" & dr("id_contrato")
        Next

        Me.grv_contratos.DataSource = l_dttCNTContratoEquipo
        Me.grv_contratos.DataBind()

        ' The message text and its CSS class both depend on whether at least one contract row came
        ' back.
        If l_dttCNTContratoEquipo.Rows.Count > 0 Then
            lbl_mensaje.Text = website.Resources.res_mensajes.equipoEnContrato
            lbl_mensaje.CssClass = "lbl"
        Else
            lbl_mensaje.Text = website.Resources.res_mensajes.equipoNoContrato
            lbl_mensaje.CssClass = "lbl_mensaje"
        End If
    End Sub

#End Region


End Class
End Namespace
