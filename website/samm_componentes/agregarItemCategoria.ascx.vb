' Adds a new item to a document, optionally under a parent item of the same document. The host
' passes a "document|item" parameter, which sets the document id and the default parent, then
' binds the labels and the parent lookup. Saving builds the item from the form, stores it through
' the document logic, and raises the accept event only when the store reports no error.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web


Namespace samm_componentes
Partial Public Class controles_doc_pop_agregarItemCategoria
    Inherits Componente

#Region "Métodos sobrescritos"

    Private Property a_int_idItem() As Integer
        Get
            ' If the value was never stored, CInt(Nothing) yields 0, so no parent is preselected.
            Return CInt(ViewState("a_int_idItem"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idItem") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' The parameter needs at least two "|"-separated integers: "15|7" gives document 15 and
        ' parent item 7. A shorter or non-numeric value throws here.
        a_int_idRegistro = CInt(p_str.Split("|"c)(0))
        a_int_idItem = CInt(p_str.Split("|"c)(1))

        ' This runs after both values are set, because the lookup filter and preselection read
        ' them.
        s_inicializarControles()
    End Sub

    Public Sub s_inicializarControles()
        lbl_itemDocumento.Text = Resources.res_metadata.doc_itemdocumento_itemdocumento
        lbl_id_itemDocumento_superior.Text = Resources.res_metadata.doc_itemdocumento_id_itemdocumento_superior

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' The filter limits parents to items of this document.
        bus_itemDocumento_superior.a_str_filtros = "id_catalogo=0 and id_documento=" & CStr(a_int_idRegistro)
        bus_itemDocumento_superior.s_enlazar()

        If a_int_idItem > 0 Then
            bus_itemDocumento_superior.ValorSeleccionado = a_int_idItem
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        s_guardarFormulario()
    End Sub

    Public Sub s_guardarFormulario()
        Dim v_doc_itemDocumento As New doc_itemDocumento(web.f_int_usuarioActual)
        Dim v_str_error As String = ""

        v_doc_itemDocumento.a_str_itemDocumento = txt_itemDocumento.Text
        v_doc_itemDocumento.a_str_detalle = ""
        ' A selection of -1 means no parent, so the parent id keeps the object's default.
        If Not bus_itemDocumento_superior.ValorSeleccionado = -1 Then
            v_doc_itemDocumento.a_int_id_itemDocumento_superior = bus_itemDocumento_superior.ValorSeleccionado
        End If
        v_doc_itemDocumento.a_int_id_documento = a_int_idRegistro

        v_str_error = Documento.f_str_guardarItemDocumento(v_doc_itemDocumento, True, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual)
        ' An empty string means the save succeeded. Any other text aborts before the accept event.
        If v_str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & v_str_error)
        End If

        OnAceptar(New CommandEventArgs("itemDocumento", True))
    End Sub

#End Region
End Class
End Namespace
