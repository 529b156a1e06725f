' Assigns one branch of the rental's client to a set of rental detail rows. s_establecerParametro
' must run first: it splits "alquiler|detalles", keeps both parts in ViewState and limits the
' branch search to the client's active branches. The save click later relies on those ViewState
' values.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samcore
Imports controles
Namespace samm_componentes
Partial Public Class controles_alq_pop_sucursal
    Inherits Componente
    ''' <summary>
    ''' Kept in ViewState because the save click comes on a later postback; it reads 0 until set.
    ''' </summary>
    Private Property a_int_idalquiler As Integer
        Get
            Return CInt(ViewState("a_int_idalquiler"))
        End Get
        Set(ByVal p_Value As Integer)
            ViewState("a_int_idalquiler") = p_Value
        End Set
    End Property
    Private Property a_str_idsdetalle As String
        Get
            Return CStr(ViewState("a_str_idsdetalle"))
        End Get
        Set(ByVal p_Value As String)
            ViewState("a_str_idsdetalle") = p_Value
        End Set
    End Property
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        ' From "12|5,7" this gives rental 12 and detail ids "5,7".
        a_int_idalquiler = p_str.Split("|"c)(0)
        a_str_idsdetalle = p_str.Split("|"c)(1)
        ' The rental is loaded only to learn its client, which filters the branches.
        Dim a_int_cliente = New doc_documento_alquiler(a_int_idalquiler, 1).a_int_id_tercero_cliente
        ' The selection is reset so that no branch from an earlier call stays picked.
        bus_sucursal.ValorSeleccionado = 0
        bus_sucursal.a_str_filtroTemporal = "active = 1 and id_tercero = " & a_int_cliente
        bus_sucursal.s_enlazar()
        lbl_sucursal.Text = Aplicacion.f_str_textoRecurso("res_controles", "sucursal")
    End Sub
    Protected Sub bti_guardarSucursal_Click(sender As Object, e As ImageClickEventArgs) Handles bti_guardarSucursal.Click
        Dim a_str_mensaje As String = ""
        Dim a_int_id_sucursal As String = bus_sucursal.ValorSeleccionado
        ' Each detail is loaded, given the branch and saved separately, and every returned message
        ' is joined.
        For Each str_iddetalle As String In a_str_idsdetalle.Split(","c)
            Dim a_obj_det = New equ_detalleAlquiler(str_iddetalle, 1)
            a_obj_det.a_int_id_sucursal = a_int_id_sucursal
            a_str_mensaje &= a_obj_det.f_strActualizar(Nothing)
        Next

        ' The host is told to refresh with "consultar" only when every update returned an empty
        ' message.
        If a_str_mensaje = "" Then
            MyBase.OnAceptar(Me, New CommandEventArgs("consultar", ""))
        End If
    End Sub
End Class
End Namespace
