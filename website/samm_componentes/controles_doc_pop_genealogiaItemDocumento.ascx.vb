' Shows a document item's ascending and descending genealogy as two grids of linked documents.
' s_establecerParametro stores the item id in ViewState, sets the labels and the item-document URL
' prefix, and then loads both lists. That order matters because the row projection reads the URL
' prefix. Each empty list leaves its span visible in place of rows.
Imports System.Threading.Tasks
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_doc_pop_genealogiaItemDocumento
    Inherits Componente

#Region "Atributos"

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. It reads as 0 until it is first set, because
    ''' CInt of Nothing is 0.
    ''' </summary>
    Private Property a_int_idItemDocumento As Integer
        Set(ByVal value As Integer)
            ViewState("a_int_idItemDocumento") = value
        End Set
        Get
            Return CInt(ViewState("a_int_idItemDocumento"))
        End Get
    End Property
    Private a_str_urlItemDocumentoFormat As String


#End Region


#Region "Heredados"

    ''' <summary>
    ''' p_str must be integer text, or CInt throws before anything loads.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idItemDocumento = CInt(p_str)
        s_inicializarControles()
        s_cargarGenealogia()
    End Sub

#End Region


#Region "Metodos"

    Public Sub s_inicializarControles()

        lbl_genealogiaAsc.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "genealogiaAscendenteItemDocumento")
        lbl_genealogiaDesc.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "genealogiaDescendenteItemDocumento")

        ' Both spans start visible. s_cargarGenealogia then hides each span whose list has
        ' entries.
        span_asc.Visible = True
        span_desc.Visible = True
        ' Prefix to which each row's id_documento is appended. It must be set before either
        ' genealogy query runs.
        a_str_urlItemDocumentoFormat = web.f_str_sitioWeb() & "/forms/doc/itemdocumento.aspx?d="

    End Sub

    Public Sub s_cargarGenealogia()

        ' Blocks on the combined task. Both helpers contain no Await, so each has already finished
        ' when its task is returned.
        Dim l_obj_genealogiaItemDocumento = f_lst_obtenerGenealogia().Result

        ' A span stays visible only when its list is empty, so it shows in place of an empty grid.
        span_asc.Visible = Not l_obj_genealogiaItemDocumento.genealogia_asc.Any
        span_desc.Visible = Not l_obj_genealogiaItemDocumento.genealogia_desc.Any

        grd_itemDocumento_asc.DataSource = l_obj_genealogiaItemDocumento.genealogia_asc
        grd_itemDocumento_asc.DataBind()

        grd_itemDocumento_desc.DataSource = l_obj_genealogiaItemDocumento.genealogia_desc
        grd_itemDocumento_desc.DataBind()

    End Sub

    ''' <summary>
    ''' Starts both queries, waits for both, and packs the two lists into one holder.
    ''' </summary>
    Private Async Function f_lst_obtenerGenealogia() As Task(Of GenealogiaItemDocumento)

        Dim l_obj_genealogiaItemDocumento As New GenealogiaItemDocumento
        Dim l_tsk_genealogia_asc = f_lst_obtenerGenealogia_asc()
        Dim l_tsk_genealogia_desc = f_lst_obtenerGenealogia_desc()

        Await Task.WhenAll(l_tsk_genealogia_asc, l_tsk_genealogia_desc)


        l_obj_genealogiaItemDocumento.genealogia_asc = l_tsk_genealogia_asc.Result
        l_obj_genealogiaItemDocumento.genealogia_desc = l_tsk_genealogia_desc.Result


        Return l_obj_genealogiaItemDocumento

    End Function

    Private Async Function f_lst_obtenerGenealogia_asc() As Task(Of List(Of DataItemsDocumento))

        Dim l_dtt = doc_itemDocumento.f_dtt_obtenerGenealogiaItemDocumento_asc(a_int_idItemDocumento, web.f_str_empresaActual(), web.f_int_usuarioActual())
        Dim l_str_url = web.f_str_sitioWeb()

        ' Excludes the current item's own row. It then merges rows per id_documento, taking each
        ' field's Max separately, so one entry can mix values from different rows. For example,
        ' rows (id 5, doc 7) and (id 9, doc 7) become one entry with id 9 and URL prefix&"7".
        ' Entries are sorted by id.
        Return l_dtt.Select("id <> " & CStr(a_int_idItemDocumento)).AsEnumerable() _
            .GroupBy(Function(row) row.Field(Of Integer)("id_documento")) _
            .Select(Function(x) New DataItemsDocumento With {
                    .id_documento = CInt(x.Max(Function(r) r("id_documento")).ToString()),
                    .id = CInt(x.Max(Function(r) r("id")).ToString()),
                    .id_itemDocumento = CInt(x.Max(Function(r) r("id_itemDocumento")).ToString()),
                    .documento = x.Max(Function(r) r("documento")).ToString(),
                    .urlItemDocumento = Me.a_str_urlItemDocumentoFormat & x.Max(Function(r) r("id_documento")).ToString()
            }).OrderBy(Function(x) x.id).ToList()

    End Function

    Private Async Function f_lst_obtenerGenealogia_desc() As Task(Of List(Of DataItemsDocumento))

        Dim l_dtt = doc_itemDocumento.f_dtt_obtenerGenealogiaItemDocumento_desc(a_int_idItemDocumento, web.f_str_empresaActual(), web.f_int_usuarioActual())
        Dim l_str_url = web.f_str_sitioWeb()

        ' Same filtering, grouping and ordering as the ascending list, applied to the descending
        ' query.
        Return l_dtt.Select("id <> " & CStr(a_int_idItemDocumento)).AsEnumerable() _
            .GroupBy(Function(row) row.Field(Of Integer)("id_documento")) _
            .Select(Function(x) New DataItemsDocumento With {
                    .id_documento = CInt(x.Max(Function(r) r("id_documento")).ToString()),
                    .id = CInt(x.Max(Function(r) r("id")).ToString()),
                    .id_itemDocumento = CInt(x.Max(Function(r) r("id_itemDocumento")).ToString()),
                    .documento = x.Max(Function(r) r("documento")).ToString(),
                    .urlItemDocumento = Me.a_str_urlItemDocumentoFormat & x.Max(Function(r) r("id_documento")).ToString()
            }).OrderBy(Function(x) x.id).ToList()

    End Function


#End Region

End Class

''' <summary>
''' Holds both genealogy lists for s_cargarGenealogia to bind.
''' </summary>
Public Class GenealogiaItemDocumento

    Public Property genealogia_asc As List(Of DataItemsDocumento)
    Public Property genealogia_desc As List(Of DataItemsDocumento)

End Class

''' <summary>
''' One merged document entry, bound as a grid row with a link built from urlItemDocumento.
''' </summary>
Public Class DataItemsDocumento

    Public Property id_documento As Integer
    Public Property id As Integer
    Public Property id_itemDocumento As Integer
    Public Property documento As String
    Public Property urlItemDocumento As String

End Class

End Namespace
