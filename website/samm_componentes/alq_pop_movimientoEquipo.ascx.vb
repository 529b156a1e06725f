' Lists the traceability records of one piece of equipment within one rental, in date order, and
' marks records whose document is cancelled. The host passes "equipo|alquiler" to
' s_establecerParametro, which stores both ids in ViewState and calls s_consultarmovimientos to
' query, localize headers, bind and style.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samcore

Namespace samm_componentes


    Partial Public Class controles_alq_pop_movimientoEquipo
        Inherits Componente

        Private Property a_dtt_Movimientosrepuestos() As DataTable
            Get
                Return Me.ViewState.Item("a_dtt_Movimientosrepuestos")
            End Get
            Set(ByVal value As DataTable)
                Me.ViewState.Item("a_dtt_Movimientosrepuestos") = value
            End Set
        End Property
        Private Property a_int_equipo() As Integer
            Get
                Return Me.ViewState.Item("a_int_equipo")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState.Item("a_int_equipo") = value
            End Set
        End Property

        Private Property a_int_alquiler() As Integer
            Get
                Return Me.ViewState.Item("a_int_alquiler")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState.Item("a_int_alquiler") = value
            End Set
        End Property

        ''' <summary>
        ''' Expects two "|"-separated integer parts, equipment id then rental id. Fewer parts throw.
        ''' </summary>
        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            MyBase.s_establecerParametro(p_str)
            a_obj_pop.a_str_parametro = p_str

            a_int_equipo = p_str.Split("|")(0)
            a_int_alquiler = p_str.Split("|")(1)
            s_consultarmovimientos()

        End Sub

        Protected Sub s_consultarmovimientos()
            ' Only active records with a positive document id are kept, oldest first. distinct on
            ' id drops duplicate joins. estadodoc holds the state code used below for styling.
            a_dtt_Movimientosrepuestos = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("active =1 and id_documento>0 and id_equipo in(" & a_int_equipo & ") and [id_documento.alquiler] in (" & a_int_alquiler & ")", "fecha_ff asc", "distinct id ,(doc_documento_prefijo +'-'+ cast(doc_documento_documento_numero" & _
            " as varchar(100))) as documento, (select estadotipodocumento_codigo from doc_estadotipodocumento where active=1 and id = doc_documento_id_estadotipodocumento)" & _
            "as estadodoc, (select estadotipodocumento from doc_estadotipodocumento where active=1 and id = doc_documento_id_estadotipodocumento)" & _
            "as estado ,fecha_ff as fecha,ter_sucursal_sucursal as sucursal,ter_sucursal_direccion as direccion,horometro", "")

            ' Headers of the form "resourcefile,key" are swapped for the resource text.
            For Each row As DataControlField In grv_movimientos.Columns
                If row.HeaderText.Contains(",") Then
                    row.HeaderText = Aplicacion.f_str_textoRecurso(row.HeaderText.Split(",")(0), row.HeaderText.Split(",")(1))
                End If
            Next
            Me.grv_movimientos.DataSource = Me.a_dtt_Movimientosrepuestos
            Me.grv_movimientos.DataBind()
            ' Each grid row is matched to the table row with the same index. This relies on the
            ' grid showing the table rows one-to-one in order.
            For Each row As GridViewRow In grv_movimientos.Rows
                If a_dtt_Movimientosrepuestos.Rows(row.RowIndex).Item("estadodoc") = "CAN" Then
                    row.CssClass = "gri_itemcancel"
                End If
            Next
        End Sub


    End Class
End Namespace
