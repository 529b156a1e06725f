''' <summary>
''' <para>Lista desplegable de la búsqueda avanzada (controles/busquedaAvanzada.ascx, drpListado).</para>
''' <para>Al volver la página marca el ítem enviado, como .NET. El DropDownList de Mono 6.8 lo marca con SelectedIndex, que
''' además guarda ese índice para el siguiente DataBind: la búsqueda que se vuelve a enlazar en la misma petición con otro
''' SelectedValue (la de catálogos de la pestaña Gastos del reporte técnico) fallaba con "SelectedIndex and SelectedValue
''' are mutually exclusive".</para>
''' </summary>
<System.Web.UI.SupportsEventValidation>
Public Class ListaDesplegable
    Inherits DropDownList

    Protected Overrides Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As System.Collections.Specialized.NameValueCollection) As Boolean
        EnsureDataBound()
        Dim l_str_valor As String = postCollection(postDataKey)
        Dim l_int_indice As Integer = Items.IndexOf(Items.FindByValue(l_str_valor))
        If Page IsNot Nothing Then Page.ClientScript.ValidateEvent(postDataKey, l_str_valor)
        If l_int_indice = SelectedIndex Then Return False
        ClearSelection()
        If l_int_indice >= 0 Then Items(l_int_indice).Selected = True
        Return True
    End Function
End Class
