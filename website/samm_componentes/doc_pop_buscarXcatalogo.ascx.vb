' Builds a document filter from catalog, zone and model selectors in a popup.
' s_establecerParametro loads the label texts from resources and shows the zone and model
' selectors depending on the current page. It then binds the catalog selector. On accept,
' s_enviarFiltro joins one subquery condition per chosen selector and raises OnAceptar with a
' "filtroAvanzado" command holding "conditions@metadata". The argument is empty when nothing is
' chosen. f_str_listaIds reduces each selector's comma list to integers before the list is put
' into SQL.
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Public Class controles_doc_pop_buscarXcatalogo
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        s_inicializarControles()
    End Sub


    Sub s_inicializarControles()
        lbl_zona.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_tarifa_id_zona")
        lbl_catalogo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo")
        lbl_modelo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_catalogo_equipo")
        chb_combinarBusquedaFormulario.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "combinarBusquedaFormulario")
        ' The page name is the last URL path segment up to its first dot. For example,
        ' "/x/doc_documento_traslado.aspx" gives "doc_documento_traslado". Zone is hidden only on
        ' that page, and model is shown only on "doc_documento_solicitud".
        Dim partes() As String = System.Web.HttpContext.Current.Request.Url.AbsolutePath.Split("/"c)
        Dim Paginaaspx() As String = partes(partes.Length - 1).Split("."c)
        Select Case Paginaaspx(0)
            Case "doc_documento_traslado"
                lbl_zona.Visible = False
                bus_zona.Visible = False
            Case Else
                lbl_zona.Visible = True
                bus_zona.Visible = True
        End Select
        Select Case Paginaaspx(0)
            Case "doc_documento_solicitud"
                lbl_modelo.Visible = True
                bus_modelo.Visible = True
            Case Else
                lbl_modelo.Visible = False
                bus_modelo.Visible = False
        End Select

        bus_catalogo.s_enlazar()

    End Sub
    Protected Sub btiAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        s_enviarFiltro()
    End Sub

    Sub s_enviarFiltro()
        Dim v_str_filtro As String = ""
        Dim v_str_filtroMetadatos As String = ""
        ' Here ValorSeleccionado is a string, compared to "", and may hold several comma-separated
        ' ids. Every condition starts with " and" so that the first one can be cut off uniformly
        ' later.
        If Not bus_catalogo.ValorSeleccionado = "" Then
            v_str_filtro &= " and id in(select id_documento from view_doc_itemdocumento where id_catalogo in( " & f_str_listaIds(bus_catalogo.ValorSeleccionado) & " ))"
            ' Each metadata segment repeats the catalog text, the checkbox state and the zone
            ' value, joined by "@" and prefixed by a comma. The model branch also appends the
            ' model value.
            v_str_filtroMetadatos &= "," & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo") & " = " & bus_catalogo.TextoSeleccionado & " @ " & chb_combinarBusquedaFormulario.Checked & "@" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_tarifa_id_zona") & "=" & bus_zona.ValorSeleccionado
        End If
        If Not bus_zona.ValorSeleccionado = "" Then
            v_str_filtro &= " and  id_sucursal in (select id from ter_sucursal where id_zona in (" & f_str_listaIds(bus_zona.ValorSeleccionado) & "))"
            v_str_filtroMetadatos &= "," & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo") & " = " & bus_catalogo.TextoSeleccionado & " @ " & chb_combinarBusquedaFormulario.Checked & "@" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_tarifa_id_zona") & "=" & bus_zona.ValorSeleccionado
        End If
        If Not bus_modelo.ValorSeleccionado = "" Then
            v_str_filtro &= " and id_equipo in  (select id from equ_equipo where [id_catalogo.equipo] in ( " & f_str_listaIds(bus_modelo.ValorSeleccionado) & "))"
            v_str_filtroMetadatos &= "," & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo") & " = " & bus_catalogo.TextoSeleccionado & " @ " & chb_combinarBusquedaFormulario.Checked & "@" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_tarifa_id_zona") & "=" & bus_zona.ValorSeleccionado & "@" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_catalogo_equipo") & "=" & bus_modelo.ValorSeleccionado
        End If

        ' Substring(4) removes the leading " and", which is four characters. For example, " and id
        ' in(...)" becomes " id in(...)". Substring(1) drops the first metadata comma.
        If Not v_str_filtro = "" Then
            If Not v_str_filtroMetadatos = "" Then
                OnAceptar(New CommandEventArgs("filtroAvanzado", v_str_filtro.Substring(4) & "@" & v_str_filtroMetadatos.Substring(1)))
            Else
                OnAceptar(New CommandEventArgs("filtroAvanzado", v_str_filtro.Substring(4) & "@" & v_str_filtroMetadatos))
            End If
        Else
            OnAceptar(New CommandEventArgs("filtroAvanzado", ""))
        End If
    End Sub

    ''' <summary>
    ''' Trims each comma-separated part and keeps only parts that parse as a Long under the
    ''' invariant culture, re-formatted the same way. For example, "12, x,5" gives "12,5". When
    ''' nothing is valid, "-1" is returned, so the IN list stays syntactically valid.
    ''' </summary>
    Private Shared Function f_str_listaIds(p_str As String) As String
        Dim v_lst_ids As New System.Collections.Generic.List(Of String)
        For Each v_str_parte As String In p_str.Split(","c)
            Dim v_lng_id As Long
            If Long.TryParse(v_str_parte.Trim(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, v_lng_id) Then
                v_lst_ids.Add(v_lng_id.ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        If v_lst_ids.Count = 0 Then Return "-1"
        Return String.Join(",", v_lst_ids)
    End Function

End Class
End Namespace
