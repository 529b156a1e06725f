Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Xunit
Imports tests.sitio_pruebas.acceso
Imports tests.sitio_pruebas.documentos

Namespace sitio_pruebas.marcado

    ''' <summary>
    ''' Atributos e ítems del marcado que el código de las pantallas lee (issue 16): asociar un documento a su padre,
    ''' enviar correo a usuarios elegidos.
    ''' </summary>
    Public Class PruebasMarcado
        Implements IDisposable

        Private Const REQUISICION As Integer = 3

        Public Sub New()
            ' como en PruebasDocumentos: padres y textos nulos de filas insertadas por SQL, que los buscadores no admiten
            f_obj_consultar("update doc_documento set id_documento = 0 where id_documento is null")
            f_obj_consultar("update doc_documento set documento = coalesce(documento, ''), documento_codigo = coalesce(documento_codigo, ''), prefijo = coalesce(prefijo, '') where documento is null or documento_codigo is null or prefijo is null")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each l_int_estado As Integer In a_lst_estados
                f_obj_consultar("update doc_estadoTipoDocumento set active = 0 where id = @e", "@e", l_int_estado)
            Next
            For Each l_int_subtipo As Integer In a_lst_subtipos
                f_obj_consultar("update doc_subtipoDocumento set active = 0 where id = @s", "@s", l_int_subtipo)
            Next
            a_lst_estados.Clear()
            a_lst_subtipos.Clear()
        End Sub

        ' Asociar(+) de un documento guardado abre la ventana con los documentos que el flujo admite como padre
        ' (v_documentosPadreAsociar); elegir uno y Aceptar lo deja como padre.
        <Fact>
        Public Sub AsociarDocumento_EligeElPadreDelFlujoYLoGuarda()
            Dim l_int_estado As Integer = f_int_estado(REQUISICION, 1, True)
            Dim l_int_subtipoPadre As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado)
            Dim l_int_subtipoHijo As Integer = f_int_subtipo(REQUISICION, 0, l_int_estado)
            f_obj_consultar("insert into doc_flujodocumento (id, eid, active, flujoDocumento, id_subtipoDocumento_origen, id_estadoTipoDocumento_origen, id_subtipoDocumento_destino)" &
                            " select coalesce(max(id), 0) + 1, '01', 1, 'prueba asociar', @o, @e, @d from doc_flujodocumento", "@o", l_int_subtipoPadre, "@e", l_int_estado, "@d", l_int_subtipoHijo)
            Using l_obj As New ClienteSitio()
                l_obj.f_str_crearTicket()
                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipoPadre, New Dictionary(Of String, String))
                f_str_crearDocumento(l_obj, "doc_documento_requisicion", l_int_subtipoHijo, New Dictionary(Of String, String))
                Dim l_int_padre As Integer = f_int_documento(l_int_subtipoPadre), l_int_hijo As Integer = f_int_documento(l_int_subtipoHijo)
                Dim l_str_ruta As String = "/forms/doc/doc_documento_requisicion.aspx?id=" & l_int_hijo
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_obj_enlace As Match = Regex.Match(WebUtility.HtmlDecode(l_str_html), "__doPostBack\('([^']*lkb_asociar)','" & l_int_hijo & "\|0'\)")
                Assert.True(l_obj_enlace.Success, "sin el enlace Asociar(+)")

                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_obj_enlace.Groups(1).Value}, {"__EVENTARGUMENT", l_int_hijo & "|0"}})
                Dim l_obj_padre As Match = Regex.Match(l_str_html, "name=""([^""]*\$bus_padre\$)hdi_drpselect""")
                Assert.True(l_obj_padre.Success, "sin el buscador del documento padre")
                Assert.Matches("<option[^>]*value=""" & l_int_padre & """", l_str_html)

                Dim l_dic As Dictionary(Of String, String) = f_dic_boton(l_obj_padre.Groups(1).Value.Replace("$bus_padre$", "$bti_aceptar"))
                l_dic(l_obj_padre.Groups(1).Value & "drpListado") = CStr(l_int_padre)
                l_dic(l_obj_padre.Groups(1).Value & "hdi_drpselect") = CStr(l_int_padre)
                f_str_enviar(l_obj, l_str_ruta, l_str_html, l_dic)

                Assert.Equal(l_int_padre, f_int_consultar("select id_documento from doc_documento where id = @d", "@d", l_int_hijo))
            End Using
        End Sub

    End Class

End Namespace
