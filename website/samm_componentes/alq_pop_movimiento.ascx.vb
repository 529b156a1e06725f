' Shows, for one catalog item in a rental, the movement lines of its linked documents, with a
' running balance, in a grid. The host passes "catalogo|alquiler" to s_establecerParametro, which
' keeps both ids in ViewState and runs consultarmovimiento. That method queries the lines,
' localizes the headers, fills the saldo column and binds the grid. During binding,
' grv_movimientos_RowDataBound styles cancelled rows.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samcore
Imports website.samm_web

Namespace samm_componentes

    Partial Public Class controles_alq_pop_movimiento
        Inherits Componente


        ''' <summary>
        ''' Kept in ViewState so the queried table and its computed saldo values survive postbacks
        ''' without a new query.
        ''' </summary>
        Private Property a_dtt_Movimientos() As DataTable
            Get
                Return Me.ViewState.Item("a_dtt_Movimientos")
            End Get
            Set(ByVal value As DataTable)
                Me.ViewState.Item("a_dtt_Movimientos") = value
            End Set
        End Property

        ''' <summary>
        ''' The ViewState value is converted implicitly on read, so before it is set, Nothing reads
        ''' as 0.
        ''' </summary>
        Private Property a_int_catalogo() As Integer
            Get
                Return Me.ViewState.Item("a_int_catalogo")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState.Item("a_int_catalogo") = value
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
        ''' The parameter must hold at least two "|"-separated parts that convert to integers. A
        ''' single part throws on index 1, and non-numeric text fails the conversion.
        ''' </summary>
        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            MyBase.s_establecerParametro(p_str)
            a_obj_pop.a_str_parametro = p_str
            a_int_catalogo = p_str.Split("|")(0)
            a_int_alquiler = p_str.Split("|")(1)
            consultarmovimiento()

        End Sub

        ''' <summary>
        ''' Rows are limited to this catalog item in active documents with an active state of tipo 5
        ''' or 6, not coded CAN, and tied to the rental id. They are sorted newest closing date
        ''' first. cantidad is positive only when the line's subtype belongs to tipo 6 and is
        ''' negated otherwise. norecibido is the executed quantity of the first non-cancelled
        ''' related line for the same item, else 0. saldo starts at 0 and is filled below.
        ''' </summary>
        Protected Sub consultarmovimiento()
            a_dtt_Movimientos = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos(
            "id_catalogo=" & a_int_catalogo & " and id_documento in(" &
            "select doc.id from doc_documento doc inner join doc_estadotipodocumento est on est.id=doc.id_estadotipodocumento and est.active=1" &
            " and doc.active=1 and est.id_tipodocumento in(5,6)" &
            " and est.estadotipodocumento_codigo not in ('CAN')" &
            " where doc.id_documento in(" & a_int_alquiler & "))", "doc_documento_fechacierre_ff desc",
            "( case when (select count (subtipo.id ) from doc_subtipodocumento  subtipo " &
            "where subtipo.id_tipodocumento in(" & 6 & ") and subtipo.id=doc_documento_id_subtipodocumento)>0" &
            "  then cantidadEjecutado else cantidadEjecutado *-1 end) as cantidad , doc_documento_prefijo +'-'+ cast(doc_documento_documento_numero" & _
            " as varchar(100)) as documento ,(select tip.tipoDocumento from doc_subtipoDocumento " & _
            " sub inner join doc_tipoDocumento tip on sub.id_tipoDocumento =tip.id where sub.id=doc_documento_id_subtipodocumento) as tipo," & _
            " id_documento, doc_documento_fechacierre_ff as fechacierre, gen_bodega_bodega as bodega" & _
            ",(select est.estadotipodocumento from doc_estadotipodocumento est where est.active=1 and est.id = doc_documento_id_estadotipodocumento )" & _
            " as estado,  (select est.estadotipodocumento_codigo from doc_estadotipodocumento est where est.active=1 and est.id = doc_documento_id_estadotipodocumento " & _
            ") as codestado,isnull((select top 1 itemno.cantidadejecutado from doc_itemdocumento itemno inner join doc_documento docno on docno .id=itemno.id_documento " & _
            " inner join doc_estadotipodocumento est on est.id=docno.id_estadotipodocumento and est.estadotipodocumento_codigo not " & _
            " in ('CAN') where  docno.id_documento =view_doc_itemdocumento.id_documento and itemno.active=1 " & _
            " and itemno.id_catalogo =" & a_int_catalogo & " ),0) as norecibido," & _
            "isnull((select top 1 docno.prefijo +'-'+ cast(docno.documento_numero" & _
            " as varchar(100)) from doc_itemdocumento itemno inner join doc_documento docno on docno .id=itemno.id_documento " & _
            " inner join doc_estadotipodocumento est on est.id=docno.id_estadotipodocumento and est.estadotipodocumento_codigo not " & _
            " in ('CAN') where  docno.id_documento =view_doc_itemdocumento.id_documento and itemno.active=1" & _
            " and itemno.id_catalogo =" & a_int_catalogo & " ),'') " & _
            " as  docnorecibido,(select doc.fechacreacion from doc_documento doc where doc.id=view_doc_itemdocumento.id_documento) as fechacreacion" & _
            ", 0 as 'saldo'  ", web.f_str_empresaActual)
            ' Headers written as "resourcefile,key" are replaced by the resource text. Once
            ' replaced, a header without a comma is left alone on later calls.
            For Each row As DataControlField In grv_movimientos.Columns
                If row.HeaderText.Contains(",") Then
                    row.HeaderText = Aplicacion.f_str_textoRecurso(row.HeaderText.Split(",")(0), row.HeaderText.Split(",")(1))
                End If
            Next
            ' The running balance goes from the last row, the oldest, up to the first. Each row
            ' gets the balance after its own cantidad minus norecibido. With rows (3,0), (-2,0),
            ' (10,1), the saldo values are 10, 7, 9.
            Dim saldo As Integer
            If a_dtt_Movimientos.Rows.Count > 0 Then
                saldo = CInt(a_dtt_Movimientos.Rows(a_dtt_Movimientos.Rows.Count - 1).Item("cantidad")) - CInt(a_dtt_Movimientos.Rows(a_dtt_Movimientos.Rows.Count - 1).Item("norecibido"))

            End If
            ' On an empty table this loop does not run and saldo is never used.
            For j As Integer = a_dtt_Movimientos.Rows.Count - 1 To 0 Step -1
                ' The last row already seeded saldo, so it is skipped here to avoid counting it
                ' twice.
                If j <> a_dtt_Movimientos.Rows.Count - 1 Then
                    saldo += CInt(a_dtt_Movimientos.Rows(j).Item("cantidad")) - CInt(a_dtt_Movimientos.Rows(j).Item("norecibido"))

                End If

                a_dtt_Movimientos.Rows(j).Item("saldo") = saldo
            Next


            Me.grv_movimientos.DataSource = Me.a_dtt_Movimientos
            Me.grv_movimientos.DataBind()
        End Sub

        ''' <summary>
        ''' DataItem is only available while binding, so the state check for CAN rows happens in
        ''' this event rather than after DataBind.
        ''' </summary>
        Protected Sub grv_movimientos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grv_movimientos.RowDataBound
            If e.Row.RowType = DataControlRowType.DataRow AndAlso CType(e.Row.DataItem, DataRowView).Row.Item("codestado") = "CAN" Then
                e.Row.CssClass = "lbl_estadoFormulario"
            End If
        End Sub

    End Class
End Namespace
