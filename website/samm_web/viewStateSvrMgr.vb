Imports System.Web

Namespace samm_web
''' <summary>
''' Keeps up to N view states per session in memory, where N comes from
''' web.f_int_viewStateEnServidor. When the store is full, the slot with the earliest stored time
''' is reused. N must be at least 1.
''' </summary>
Public Class viewStateSvrMgr

    Private VIEW_STATE_NUM_PAGES As Int16 = 0
    Private Const SESSION_VIEW_STATE_MGR As String = "VIEW_STATE_MGR"
    Private lPageCount As Long = 0
    Private ViewStates() As String
    Private Paginas As DataTable
    Sub New()
        VIEW_STATE_NUM_PAGES = web.f_int_viewStateEnServidor()
        ' ReDim with upper bound N gives N+1 slots, but only 0 to N-1 are used.
        ReDim ViewStates(VIEW_STATE_NUM_PAGES)

        Paginas = New DataTable
        With Paginas
            .Columns.Add("index", GetType(Integer))
            .Columns.Add("pagina", GetType(Integer))
            .Columns.Add("momento", GetType(TimeSpan))
        End With


    End Sub

    ''' <summary>
    ''' Refreshing the time keeps a page that is still in use from being the next one overwritten.
    ''' </summary>
    Public Sub mantener(pagina As Long)
        Dim dv As New DataView(Paginas, "pagina=" & pagina, "", DataViewRowState.CurrentRows)
        If dv.Count > 0 Then

            Paginas.Rows(CInt(dv(0)("index")))("momento") = New TimeSpan(Now.Ticks)
        End If

    End Sub
    Public Function SaveViewState(ByVal szViewState As String) As Long
        Dim iPaginaIndex As Int16
        If Paginas.Rows.Count < VIEW_STATE_NUM_PAGES Then 'Apilar
            Dim oRow As DataRow = Paginas.NewRow
            ' While the store is filling, lPageCount equals the row count, so each row's index
            ' equals its position. Lookups through Paginas.Rows(index) rely on this.
            oRow("index") = lPageCount Mod VIEW_STATE_NUM_PAGES ' indice
            oRow("momento") = New TimeSpan(Now.Ticks)
            oRow("pagina") = lPageCount
            Paginas.Rows.Add(oRow)
            iPaginaIndex = lPageCount Mod VIEW_STATE_NUM_PAGES
        Else
            ' caso contrario se sobrepone al que mas tiempo tiene en el servidor
            Dim dv As New DataView(Paginas, "", "momento", DataViewRowState.CurrentRows)
            ' Sorted by "momento", the first row has the earliest stored time.
            iPaginaIndex = dv(0)("index")
            Paginas.Rows(iPaginaIndex)("momento") = New TimeSpan(Now.Ticks)
            Paginas.Rows(iPaginaIndex)("pagina") = lPageCount
        End If

        ViewStates(iPaginaIndex) = szViewState
        lPageCount += 1
        ' The returned sequence number is the value GetViewState expects.
        Return lPageCount - 1
    End Function

    ' Retrieve a ViewState by its request sequence number. 
    Public Function GetViewState(ByVal lRequestNumber As Long) As String
        Dim iPaginaIndex As Int16
        If Paginas.Rows.Count < VIEW_STATE_NUM_PAGES Then 'Apilar
            ' Before the store is full, each request number maps straight to its own slot.
            Int16.TryParse(lRequestNumber Mod VIEW_STATE_NUM_PAGES, iPaginaIndex)
        Else
            Dim dv As New DataView(Paginas, "pagina=" & lRequestNumber, "", DataViewRowState.CurrentRows)

            If dv.Count = 1 Then
                iPaginaIndex = dv(0)("index")
            Else
                ' Once a slot has been overwritten, its view state is gone. The message lists
                ' every slot with its page number and time, separated by HTML line breaks.
                Throw New Exception(f_strExcepcion(lRequestNumber))
            End If
        End If

        Return ViewStates(iPaginaIndex)
    End Function
    Private Function f_strExcepcion(lRequestNumber As Long) As String
        Dim strMensaje As String = "El estado de vista de la página (" & lRequestNumber & ") se ha perdido. Intente recargar la página.<br/>"
        For Each oRow As DataRow In Paginas.Rows
            strMensaje = strMensaje & oRow("index") & " (" & oRow("pagina") & ") - " & oRow("momento").ToString & "<br/>"
        Next
        Return strMensaje
    End Function


    ''' <summary>
    ''' There is one manager per session, created on first use.
    ''' </summary>
    Public Shared Function GetViewStateSvrMgr() As viewStateSvrMgr

        Dim vs As viewStateSvrMgr

        If HttpContext.Current.Session(SESSION_VIEW_STATE_MGR) Is Nothing Then
            vs = New viewStateSvrMgr
            HttpContext.Current.Session(SESSION_VIEW_STATE_MGR) = vs
        Else
            vs = DirectCast(HttpContext.Current.Session(SESSION_VIEW_STATE_MGR), viewStateSvrMgr)

        End If

        Return vs

    End Function

End Class
End Namespace
