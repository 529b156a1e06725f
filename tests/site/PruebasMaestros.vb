Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

Namespace sitio_pruebas.maestros

    ''' <summary>
    ''' Formularios del sitio: los campos que un navegador envía con la página (textos, listas, casillas marcadas)
    ''' y el clic de los botones de imagen.
    ''' </summary>
    Friend Module FormularioSitio

        ''' <summary>Campos de texto, áreas, listas (opción elegida o primera) y casillas marcadas de la página.</summary>
        Friend Function f_dic_campos(ByVal p_str_html As String) As Dictionary(Of String, String)
            Dim l_dic As New Dictionary(Of String, String)
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<input[^>]*type=""(text|password|checkbox|radio)""[^>]*>", RegexOptions.IgnoreCase)
                Dim l_str_nombre As String = f_str_atributo(l_obj_m.Value, "name")
                If l_str_nombre = "" OrElse l_dic.ContainsKey(l_str_nombre) Then Continue For
                If l_obj_m.Groups(1).Value = "checkbox" OrElse l_obj_m.Groups(1).Value = "radio" Then
                    If l_obj_m.Value.Contains("checked=""checked""") Then l_dic(l_str_nombre) = If(f_str_atributo(l_obj_m.Value, "value") = "", "on", f_str_atributo(l_obj_m.Value, "value"))
                Else
                    l_dic(l_str_nombre) = f_str_atributo(l_obj_m.Value, "value")
                End If
            Next
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<textarea[^>]*name=""([^""]*)""[^>]*>([^<]*)</textarea>", RegexOptions.IgnoreCase)
                l_dic(l_obj_m.Groups(1).Value) = WebUtility.HtmlDecode(l_obj_m.Groups(2).Value)
            Next
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<select[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Dim l_obj_op As Match = Regex.Match(l_obj_m.Groups(2).Value, "<option[^>]*selected=""selected""[^>]*value=""([^""]*)""")
                If Not l_obj_op.Success Then l_obj_op = Regex.Match(l_obj_m.Groups(2).Value, "<option[^>]*value=""([^""]*)""")
                If l_obj_op.Success Then l_dic(l_obj_m.Groups(1).Value) = WebUtility.HtmlDecode(l_obj_op.Groups(1).Value)
            Next
            Return l_dic
        End Function

        ''' <summary>Envía la página como un navegador: sus campos, los indicados encima y el clic del botón de imagen dado.</summary>
        Friend Function f_str_enviar(ByVal p_obj As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_html As String,
                                     ByVal p_str_boton As String, Optional ByVal p_dic_campos As Dictionary(Of String, String) = Nothing) As String
            Dim l_dic As Dictionary(Of String, String) = f_dic_campos(p_str_html)
            If p_dic_campos IsNot Nothing Then
                For Each l_par In p_dic_campos
                    l_dic(l_par.Key) = l_par.Value
                Next
            End If
            If p_str_boton <> "" Then
                l_dic(p_str_boton & ".x") = "5"
                l_dic(p_str_boton & ".y") = "5"
            End If
            Return p_obj.f_str_post(p_str_ruta, p_str_html, l_dic)
        End Function

        ''' <summary>Valor del campo de texto de la página cuyo nombre termina en el dado.</summary>
        Friend Function f_str_valorCampo(ByVal p_str_html As String, ByVal p_str_finNombre As String) As String
            For Each l_obj_m As Match In Regex.Matches(p_str_html, "<input[^>]*>", RegexOptions.IgnoreCase)
                If f_str_atributo(l_obj_m.Value, "name").EndsWith(p_str_finNombre) Then Return WebUtility.HtmlDecode(f_str_atributo(l_obj_m.Value, "value"))
            Next
            Return Nothing
        End Function

        ''' <summary>Texto del estado del formulario (lbl_estadoFormulario).</summary>
        Friend Function f_str_estadoFormulario(ByVal p_str_html As String) As String
            Dim l_obj_m As Match = Regex.Match(p_str_html, "lbl_estadoFormulario""[^>]*>([^<]*)<", RegexOptions.IgnoreCase)
            Return If(l_obj_m.Success, WebUtility.HtmlDecode(l_obj_m.Groups(1).Value).Trim(), "")
        End Function

        Private Function f_str_atributo(ByVal p_str_etiqueta As String, ByVal p_str_atributo As String) As String
            Dim l_obj_m As Match = Regex.Match(p_str_etiqueta, "\b" & p_str_atributo & "=""([^""]*)""", RegexOptions.IgnoreCase)
            Return If(l_obj_m.Success, l_obj_m.Groups(1).Value, "")
        End Function

        ''' <summary>Texto único para los registros que crea una prueba.</summary>
        Friend Function f_str_unico(ByVal p_str_prefijo As String) As String
            Return p_str_prefijo & Guid.NewGuid().ToString("N").Substring(0, 10)
        End Function

    End Module

    ''' <summary>
    ''' Datos maestros (C): ventana "nuevo" de la interfaz nueva (formNuevo.aspx?nc=), la página genérica de una tabla
    ''' (cat_marca.aspx: edición, búsqueda, eliminación) y la apertura de las páginas de tablas.
    ''' </summary>
    Public Class PruebasMaestros

        Private Const MARCA As String = "/forms/cat/cat_marca.aspx"
        Private Const BARRA As String = "ctl00$cph_barraHerramientas$"
        Private Const FORM_MARCA As String = "ctl00$cph_general$cat_marca$"

        ''' <summary>Crea una marca por formNuevo.aspx?nc=cat_marca y devuelve su id.</summary>
        Private Shared Function f_int_crearMarca(ByVal p_obj As ClienteSitio, ByVal p_str_marca As String, ByVal p_str_codigo As String) As Integer
            Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?nc=cat_marca"
            Dim l_str_html As String = p_obj.f_str_get(l_str_ruta)
            FormularioSitio.f_str_enviar(p_obj, l_str_ruta, l_str_html, FORM_MARCA & "imbGuardar",
                New Dictionary(Of String, String) From {{FORM_MARCA & "txt_marca", p_str_marca}, {FORM_MARCA & "txt_marca_codigo", p_str_codigo}})
            Dim l_obj_id As Object = ClienteSitio.f_obj_escalar("select id from cat_marca where marca = @m", "@m", p_str_marca)
            Return If(l_obj_id Is Nothing OrElse IsDBNull(l_obj_id), 0, CInt(l_obj_id))
        End Function

        ' Textos por defecto (gui_campoTexto de la pantalla, gui_textoDefecto): el campo de texto avanzado de la forma lista los suyos, y el
        ' elegido llena el campo.
        <Fact>
        Public Sub TextoAvanzado_TextoPorDefectoElegido_LlenaElCampo()
            Const RUTA As String = "/forms/lic/lic_parametro.aspx"
            Dim l_str_nombre As String = FormularioSitio.f_str_unico("Nombre ")
            Dim l_str_texto As String = FormularioSitio.f_str_unico("Texto ")
            Dim l_str_campo As String = CStr(ClienteSitio.f_obj_escalar("insert into gui_campoTexto(eid, uid, active, campoTexto, campoTexto_codigo, id_funcionalidad) select '01', '', 1, @c, @c, id" &
                " from gui_funcionalidad where id_tipoFuncionalidad = 3 and nombreControl = 'lic_parametro'; select last_insert_id()", "@c", "txt_descripcion"))
            ClienteSitio.f_obj_escalar("insert into gui_textoDefecto(eid, uid, active, textoDefecto, Texto, id_campoTexto) values ('01', '', 1, '" & l_str_nombre & "', @t, " & l_str_campo & ")", "@t", l_str_texto)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$txt_descripcion\$grvTextoDefecto)&#39;,&#39;(Select\$\d+)&#39;\)"">\s*<td>.*?</td><td>" & l_str_nombre & "</td>")
                Assert.True(l_obj_m.Success, "sin el texto en la lista del campo")
                l_str_html = l_obj.f_str_post(RUTA, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", l_obj_m.Groups(2).Value}})
                Assert.Equal(l_str_texto, FormularioSitio.f_str_valorCampo(l_str_html, "$txt_descripcion$txt_texto"))
            End Using
        End Sub

        ' La ventana nueva de la tabla guarda el registro.
        <Fact>
        Public Sub FormNuevo_MarcaNueva_GuardaElRegistro()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_marca As String = FormularioSitio.f_str_unico("Marca ")

                Dim l_int_id As Integer = f_int_crearMarca(l_obj, l_str_marca, "C2")

                Assert.True(l_int_id > 0)
                Assert.Equal("C2", CStr(ClienteSitio.f_obj_escalar("select marca_codigo from cat_marca where marca = @m", "@m", l_str_marca)))
                Assert.Equal(1, CInt(ClienteSitio.f_obj_escalar("select count(*) from cat_marca where active = 1 and marca = @m", "@m", l_str_marca)))
            End Using
        End Sub

        ' Subtipo nuevo de OT por la ventana nueva: guarda la opción de archivos adjuntos de la app que se eligió.
        <Fact>
        Public Sub FormNuevo_SubtipoDeOT_GuardaLosAdjuntosDeLaAppElegidos()
            Const RUTA As String = "/forms/general/formNuevo.aspx?nc=doc_subtipoDocumento", FORM As String = "ctl00$cph_general$doc_subtipoDocumento$"
            Dim l_str_subtipo As String = FormularioSitio.f_str_unico("Subtipo ")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_subtipoDocumento", l_str_subtipo}, {FORM & "txt_prefijo", "SOT"}, {FORM & "txt_consecutivo", "1"}, {FORM & "bus_tipoDocumento$drpListado", "2"},
                    {FORM & "bus_tipoDocumento$hdi_drpselect", "2"}, {FORM & "rbl_programar", "0"}, {FORM & "rbl_carg_solicitante", "0"}, {FORM & "drp_archivosAdjuntosApp", "2"}})
            End Using
            Dim l_obj_adjuntos As Object = ClienteSitio.f_obj_escalar("select archivosAdjuntosApp from doc_subtipoDocumento where subtipoDocumento = @s", "@s", l_str_subtipo)
            ClienteSitio.f_obj_escalar("update doc_subtipoDocumento set active = 0 where subtipoDocumento = @s", "@s", l_str_subtipo)
            Assert.Equal("2", Convert.ToString(l_obj_adjuntos))
        End Sub

        ' Las ventanas nuevas que ocultan una fila al cargar (el nombre de control del atributo, el subtipo de cotización del
        ' tercero, los permisos del estado que se edita, el equipo padre de un modelo que no es del subtipo 11) muestran Guardar fuera de
        ' ella; y tras un envío (elegir el modelo del equipo: la ventana se recarga entera) siguen cargados los scripts que llaman sus
        ' campos (filtro de números, fecha, fechas del equipo). El equipo nuevo con serial, sucursal y lectura se guarda con su traza inicial.
        <Fact>
        Public Sub VentanasNuevo_GuardarFueraDeLasFilasQueOcultanYScriptsTrasUnEnvio()
            Dim l_str_modelo As String = CStr(ClienteSitio.f_obj_escalar("insert into cat_catalogo(eid, uid, active, catalogo, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @m, 0, 0, 0);" &
                " insert into `cat_catalogo.equipo`(id, eid, uid, active, `catalogo.equipo`, manejaHorometro) values (last_insert_id(), '01', '', 1, @m, 1); select last_insert_id()", "@m", FormularioSitio.f_str_unico("Modelo ")))
            Dim l_str_serial As String = FormularioSitio.f_str_unico("Serie ")
            Dim l_str_sucursal As String = CStr(ClienteSitio.f_obj_escalar("insert into ter_sucursal (eid, active, sucursal, id_tercero, id_sucursal) values ('01', 1, @s, 0, 0); select last_insert_id()", "@s", l_str_serial))
            Dim l_str_estado As String = CStr(ClienteSitio.f_obj_escalar("select min(id) from doc_estadoTipoDocumento where active = 1 and eid = @e", "@e", "01"))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                For Each l_str_ventana As String In {"cat_atributo", "ter_tercero", "doc_estadoTipoDocumento&id=" & l_str_estado}
                    Dim l_str_html As String = l_obj.f_str_get("/forms/general/formNuevo.aspx?nc=" & l_str_ventana)
                    Assert.True(ClienteSitio.f_bol_visible(l_str_html, "ctl00_cph_general_" & l_str_ventana.Split("&"c)(0) & "_imbGuardar"), l_str_ventana)
                Next
                Const RUTA As String = "/forms/general/formNuevo.aspx?nc=equ_equipo"
                Dim l_str_equipo As String = l_obj.f_str_post(RUTA, l_obj.f_str_get(RUTA), New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$equ_equipo$bus_catalogo_equipo$drpListado"}, {"ctl00$cph_general$equ_equipo$bus_catalogo_equipo$drpListado", l_str_modelo}})
                Assert.True(ClienteSitio.f_bol_visible(l_str_equipo, "ctl00_cph_general_equ_equipo_imbGuardar"), "equ_equipo")
                Assert.Equal("", l_obj.f_str_funcionesSinDefinir(l_str_equipo, "pulsaNumero", "validarFecha", "s_actualizarFechasEquipo"))
                l_str_equipo = alquiler.f_str_elegir(l_obj, RUTA, l_str_equipo, "bus_sucursal", l_str_sucursal, l_str_serial, alquiler.f_dic_campos(l_str_equipo, New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$equ_equipo$txt_equipo_serial", l_str_serial}, {"ctl00$cph_general$equ_equipo$txt_equipo_codigo", l_str_serial}, {"ctl00$cph_general$equ_equipo$txt_horometroActual", "1250"}}))
                FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_equipo, "ctl00$cph_general$equ_equipo$imbGuardar")
                Assert.Equal(l_str_sucursal & "|1250|trazainicial|1250", CStr(ClienteSitio.f_obj_escalar("select concat(e.id_sucursal, '|', e.horometroActual, '|', t.trazabilidad, '|', t.horometro)" &
                    " from equ_equipo e inner join equ_trazabilidad t on t.id_equipo = e.id where e.equipo_serial = @s", "@s", l_str_serial)))
            End Using
        End Sub

        ' En la ventana del equipo nuevo, con más terceros que el tope de la lista (20), el tercero se elige en la ventana
        ' de búsqueda, que se oculta y deja su nombre en el cuadro, y el equipo se guarda con él. Mono junta los scripts de inicio en
        ' un bloque: s_maximizar() va con su punto y coma, o el script que le sigue lo llama como función y nada después corre
        ' (ValidatorOnSubmit: el clic en la fila no envía).
        <Fact>
        Public Sub VentanaEquipo_TerceroElegidoEnLaVentanaDeBusqueda_SeGuarda()
            Const RUTA As String = "/forms/general/formNuevo.aspx?nc=equ_equipo", FORM As String = "ctl00$cph_general$equ_equipo$"
            Dim l_str_costa As String = FormularioSitio.f_str_unico("Costa ")
            For l_int_i As Integer = 1 To 22
                ClienteSitio.f_obj_escalar("insert into ter_tercero (eid, uid, active, tercero, id_zona, esCliente, esProveedor) values ('01', '', 1, @t, 0, 0, 0)", "@t", If(l_int_i > 20, l_str_costa & " " & l_int_i, FormularioSitio.f_str_unico("Llanos ")))
            Next
            Dim l_str_serial As String = FormularioSitio.f_str_unico("Serie ")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), FORM & "bus_tercero$imb_busqueda", New Dictionary(Of String, String) From {{FORM & "bus_tercero$txt_busqueda", l_str_costa}})
                Assert.Contains("s_maximizar();", l_str_html)
                Dim l_obj_fila As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$grilla\$)grvLista&#39;,&#39;(Select\$\d+)&#39;\)"">" & l_str_costa & " 22<")
                Assert.True(l_obj_fila.Success, "sin la fila del tercero en la ventana de búsqueda")
                ' la ventana no tiene UpdatePanel: el navegador envía entero el clic en la fila (el panel de la grilla está en la tercera
                ' lista de _updateControls, la de envío completo), y la respuesta oculta la ventana y muestra el tercero en el cuadro
                Assert.Matches("_updateControls\(\[[^\]]*\], \[[^\]]*\], \[[^\]]*'" & Regex.Escape(l_obj_fila.Groups(1).Value) & "upp_grilla'", l_str_html)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, "", New Dictionary(Of String, String) From {{"__EVENTTARGET", l_obj_fila.Groups(1).Value & "grvLista"}, {"__EVENTARGUMENT", l_obj_fila.Groups(2).Value}})
                Assert.False(ClienteSitio.f_bol_visible(l_str_html, "ctl00_cph_general_equ_equipo_bus_tercero_tbl_popup"))
                Assert.Equal(l_str_costa & " 22", FormularioSitio.f_str_valorCampo(l_str_html, "bus_tercero$txt_buscado"))
                FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_equipo_serial", l_str_serial}, {FORM & "txt_equipo_codigo", l_str_serial}})
            End Using
            Assert.Equal(l_str_costa & " 22", CStr(ClienteSitio.f_obj_escalar("select t.tercero from equ_equipo e inner join ter_tercero t on t.id = e.id_tercero where e.equipo_serial = @s", "@s", l_str_serial)))
        End Sub

        ' La tasa del impuesto (rgvImpuesto, sobre el valor y no sobre el nombre) admite un porcentaje, que se guarda,
        ' y marca uno mayor que 100.
        <Fact>
        Public Sub Impuesto_Tasa_AdmiteElPorcentajeYMarcaUnoMayorQue100()
            Const RUTA As String = "/forms/gen/gen_impuesto.aspx"
            Const FORM As String = "ctl00$cph_general$gen_impuesto$"
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                For Each l_strV In {New String() {"19,5", "False"}, New String() {"150", "True"}}
                    Dim l_str_impuesto As String = FormularioSitio.f_str_unico("IVA ")
                    Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbNuevo")
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar",
                        New Dictionary(Of String, String) From {{FORM & "txt_impuesto", l_str_impuesto}, {FORM & "txt_valor", l_strV(0)}})
                    Assert.Equal(CBool(l_strV(1)), PruebasConfiguracion.f_bol_marcaVisible(l_str_html, "rgvImpuesto"))
                    If l_strV(1) = "False" Then Assert.Equal(19.5, CDbl(ClienteSitio.f_obj_escalar("select valor from gen_impuesto where impuesto = @i", "@i", l_str_impuesto)))
                Next
            End Using
        End Sub

        ' Buscar impuestos por un rango de valor escrito con coma decimal (es-CO) encuentra el de 19,5.
        <Fact>
        Public Sub Impuesto_BuscarPorValorConComa_EncuentraElImpuesto()
            Const RUTA As String = "/forms/gen/gen_impuesto.aspx"
            Const FORM As String = "ctl00$cph_general$gen_impuesto$"
            Dim l_str_impuesto As String = FormularioSitio.f_str_unico("IVA ")
            ClienteSitio.f_obj_escalar("insert into gen_impuesto (eid, uid, active, impuesto, impuesto_codigo, valor) values ('01', '', 1, @i, @i, 19.5)", "@i", l_str_impuesto)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbBuscar")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, BARRA & "imbBuscar", New Dictionary(Of String, String) From {
                    {FORM & "txt_impuesto", l_str_impuesto}, {FORM & "txt_valor", "19,5"}, {FORM & "txt_valor_bus", "19,5"}})
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
                Assert.Equal(l_str_impuesto, FormularioSitio.f_str_valorCampo(l_str_html, "$txt_impuesto"))
            End Using
        End Sub

        ' La página de comisiones abre buscando: Buscar con parte del nombre de una de dos comisiones la encuentra.
        <Fact>
        Public Sub Comision_BuscarPorParteDelNombre_EncuentraLaComision()
            Const RUTA As String = "/forms/com/com_comision.aspx"
            Const FORM As String = "ctl00$cph_general$com_comision$"
            Dim l_str_comision As String = FormularioSitio.f_str_unico("Comision ")
            For Each l_str_nombre In {l_str_comision, FormularioSitio.f_str_unico("Comision ")}
                ClienteSitio.f_obj_escalar("insert into com_comision (eid, uid, active, comision, comision_codigo) values ('01', '', 1, @c, @c)", "@c", l_str_nombre)
            Next
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbBuscar", New Dictionary(Of String, String) From {
                    {FORM & "txt_comision", l_str_comision.Substring(9)}})
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
                Assert.Equal(l_str_comision, FormularioSitio.f_str_valorCampo(l_str_html, "$txt_comision"))
            End Using
        End Sub

        ' La moneda abierta muestra su tasa de cambio con todos sus decimales y guardarla no la redondea.
        <Fact>
        Public Sub Moneda_GuardarAbierta_ConservaLosDecimalesDeLaTasa()
            Const RUTA As String = "/forms/gen/gen_moneda.aspx"
            Const FORM As String = "ctl00$cph_general$gen_moneda$"
            Dim l_str_moneda As String = FormularioSitio.f_str_unico("Moneda ")
            Dim l_str_ruta As String = RUTA & "?id=" & CStr(ClienteSitio.f_obj_escalar("insert into gen_moneda (eid, uid, active, moneda, moneda_codigo, abreviatura, cambio) values ('01', '', 1, @m, @m, 'M', 3912.4567); select last_insert_id()", "@m", l_str_moneda))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal("3912,4567", FormularioSitio.f_str_valorCampo(l_str_html, "$txt_cambio"))
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, FORM & "imbGuardar")
            End Using
            Assert.Equal(3912.4567, CDbl(ClienteSitio.f_obj_escalar("select cambio from gen_moneda where moneda = @m", "@m", l_str_moneda)))
        End Sub

        ' El correo del usuario (rev_email) admite una dirección, y el usuario (sin acceso: el activo pide la licencia)
        ' se guarda; marca un correo sin dominio.
        <Fact>
        Public Sub Usuario_Correo_AdmiteLaDireccionYMarcaUnaSinDominio()
            Const RUTA As String = "/forms/seg/seg_usuario.aspx"
            Const FORM As String = "ctl00$cph_general$seg_usuario$"
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                For Each l_strV In {New String() {"@prueba.co", "False"}, New String() {"@prueba", "True"}}
                    Dim l_str_usuario As String = FormularioSitio.f_str_unico("u")
                    Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbNuevo")
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                        {FORM & "txt_usuario", l_str_usuario}, {FORM & "txt_nombre", l_str_usuario}, {FORM & "txt_email", l_str_usuario & l_strV(0)}, {FORM & "rbl_accesoActivo", "0"}})
                    Assert.Equal(CBool(l_strV(1)), PruebasConfiguracion.f_bol_marcaVisible(l_str_html, "rev_email"))
                    If l_strV(1) = "False" Then Assert.Equal(l_str_usuario & l_strV(0), CStr(ClienteSitio.f_obj_escalar("select email from seg_usuario where usuario = @u", "@u", l_str_usuario)))
                Next
            End Using
        End Sub

        ' Un perfil que abre Usuarios sin el comando editar elige en la grilla la fila de otro usuario: el formulario la
        ' muestra (solo lectura) en lugar de quedar vacío como una búsqueda.
        <Fact>
        Public Sub Usuario_SinPermisoDeEditar_ElegirFilaMuestraSusDatos()
            Const RUTA As String = "/forms/seg/seg_usuario.aspx"
            Dim l_int_perfil As Integer = acceso.f_int_crearPerfil(acceso.f_str_nombre("pl"), {1, 23, 231, 1092})
            Dim l_str_lector As String = acceso.f_str_nombre("ul")
            Dim l_str_otro As String = acceso.f_str_nombre("uo")
            acceso.f_int_crearUsuario(l_str_lector, "Clave.17", Nothing, l_int_perfil)
            acceso.f_int_crearUsuario(l_str_otro, "Clave.17", Nothing, l_int_perfil)
            Using l_obj As New ClienteSitio()
                acceso.s_entrar(l_obj, l_str_lector, "Clave.17")
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_str_fila As String = Regex.Match(l_str_html, "(Select\$\d+)&#39;\)""(?:(?!</tr>).)*>Prueba " & l_str_otro & "<", RegexOptions.Singleline).Groups(1).Value
                Assert.NotEqual("", l_str_fila)

                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_grilla$griPrincipal$grvLista"}, {"__EVENTARGUMENT", l_str_fila}})

                Assert.Equal("Prueba " & l_str_otro, FormularioSitio.f_str_valorCampo(l_str_html, "$txt_nombre"))
            End Using
        End Sub

        ' Un tempario con Proyectar No se guarda sin periodos y sin "Campos obligatorios.": rfv_periodoDias y
        ' rfv_periodoHoras piden solo con Sí, también cuando se cambia en el navegador.
        <Fact>
        Public Sub Tempario_ProyectarNo_SeGuardaSinPeriodos()
            Const RUTA As String = "/forms/cat/cat_catalogo_tempario.aspx"
            Const FORM As String = "ctl00$cph_general$cat_catalogo_tempario$"
            Dim l_str_tempario As String = FormularioSitio.f_str_unico("Tempario ")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbNuevo")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_catalogo_tempario", l_str_tempario}, {FORM & "txt_codigoInventario", l_str_tempario}, {FORM & "txt_catalogo_codigo", l_str_tempario},
                    {FORM & "rbl_enTaller", "1"}, {FORM & "rbl_detieneEquipos", "0"}, {FORM & "rbl_esNacional", "1"}, {FORM & "rbl_facturaTodo", "1"}, {FORM & "rbl_proyectar", "0"}})
                Assert.Matches("<div id=""[^""]*_vlsFormulario""[^>]*display:none", l_str_html)
            End Using
            Assert.Equal("0|0|0", CStr(ClienteSitio.f_obj_escalar("select concat(proyectar, '|', periodoDias, '|', periodoHoras) from `cat_catalogo.tempario` where `catalogo.tempario` = @t", "@t", l_str_tempario)))
        End Sub

        ' Pestaña Generar clave de un usuario (perfil que no es el de superadministrador, que solo cambia su propia clave): Guardar
        ' con las dos claves iguales guarda el hash con que compara el login; vacías o distintas, no guarda (distintas marcan
        ' cmv_contraseña); la clave aleatoria la cambia y avisa lo que dijo el correo.
        <Fact>
        Public Sub Usuario_GenerarClave_GuardaLaClaveYMarcaLaConfirmacionDistinta()
            Const RUTA As String = "/forms/seg/seg_usuario.aspx?id="
            Const FORM As String = "ctl00$cph_general$inc_usuarioGenerarClave$"
            Dim l_str_usuario As String = FormularioSitio.f_str_unico("gc")
            ClienteSitio.f_obj_escalar("insert into seg_perfil (id, eid, uid, active, perfil) select max(id) + 1, '01', '', 1, @u from seg_perfil", "@u", l_str_usuario)
            ClienteSitio.f_obj_escalar("insert into seg_usuario (id, eid, uid, active, nombre, usuario, usuario_codigo, email, id_perfil, clave) select max(id) + 1, '01', '', 1," &
                " @u, @u, @u, concat(@u, '@prueba.co'), (select id from seg_perfil where perfil = @u), 'X' from seg_usuario", "@u", l_str_usuario)
            Dim l_str_id As String = CStr(ClienteSitio.f_obj_escalar("select id from seg_usuario where usuario = @u", "@u", l_str_usuario))
            Dim l_fun_clave As Func(Of String) = Function() CStr(ClienteSitio.f_obj_escalar("select clave from seg_usuario where usuario = @u", "@u", l_str_usuario))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(RUTA & l_str_id)
                Dim l_str_pestana As String = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_usuarioGenerarClave)&#39;").Groups(1).Value
                l_str_html = l_obj.f_str_post(RUTA & l_str_id, l_str_html, New Dictionary(Of String, String) From {{"__EVENTTARGET", l_str_pestana}, {"__EVENTARGUMENT", ""}})
                FormularioSitio.f_str_enviar(l_obj, RUTA & l_str_id, l_str_html, FORM & "btn_guardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_contraseña", ""}, {FORM & "txt_confirmarContraseña", ""}})
                Assert.Equal("X", l_fun_clave())
                Dim l_str_distinta As String = FormularioSitio.f_str_enviar(l_obj, RUTA & l_str_id, l_str_html, FORM & "btn_guardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_contraseña", "Nueva123"}, {FORM & "txt_confirmarContraseña", "Nueva124"}})
                Assert.True(PruebasConfiguracion.f_bol_marcaVisible(l_str_distinta, "cmv_contraseña"))
                Assert.Equal("X", l_fun_clave())
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA & l_str_id, l_str_html, FORM & "btn_guardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_contraseña", "Nueva123"}, {FORM & "txt_confirmarContraseña", "Nueva123"}})
                Assert.True(samcore.FabricaCriptografia.f_obj_obtenerCriptografia().f_bol_esIgualTextoHASH("Nueva123", l_fun_clave()))
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")))
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA & l_str_id, l_str_html, FORM & "btn_contraseñaAleatoria")
                Assert.False(samcore.FabricaCriptografia.f_obj_obtenerCriptografia().f_bol_esIgualTextoHASH("Nueva123", l_fun_clave()))
                Assert.Matches("_lblMensaje"">[^<]+<", l_str_html)
            End Using
        End Sub

        ' La ventana de columnas (formNuevo t=col) lista las columnas de grilla de la tabla y guarda en las preferencias
        ' del usuario el orden elegido (cada fila lleva el nombre de su columna en lbl_n_col).
        <Fact>
        Public Sub FormNuevo_Columnas_ListaLasColumnasYGuardaElOrdenElegido()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?t=col&nc=cat_marca"
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)

                Assert.Equal("/forms/general/formNuevo.aspx", l_obj.f_str_rutaFinal())
                Dim l_str_texto As String = System.Net.WebUtility.HtmlDecode(Regex.Replace(l_str_html.Substring(Math.Max(0, l_str_html.IndexOf("grd_columnas"))), "<[^>]+>", " "))
                Assert.Contains(" marca_codigo ", l_str_texto)
                Assert.Contains(" Código de marca ", l_str_texto)
                ' el código primero, la marca después; las demás columnas ocultas (0)
                Dim l_dic As New Dictionary(Of String, String)
                For Each l_obj_m As Match In Regex.Matches(l_str_html, "name=""([^""]*\$drp_posicion)"".*?</select>\s*<span[^>]*>([^<]*)<", RegexOptions.Singleline)
                    l_dic(l_obj_m.Groups(1).Value) = If(l_obj_m.Groups(2).Value = "marca_codigo", "1", If(l_obj_m.Groups(2).Value = "marca", "2", "0"))
                Next
                Assert.True(l_dic.Count > 2, "sin las listas de posición")
                Dim l_str_antes As String = f_str_preferenciasAdmin()
                Try
                    f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*\$imb_aceptar)""").Groups(1).Value, l_dic)
                    Assert.Contains(":preferencia:samm_orden(cat_marca)=valor=id, marca_codigo, marca", f_str_preferenciasAdmin())
                Finally
                    ' la grilla de marcas de las demás pruebas vuelve a sus columnas
                    ClienteSitio.f_obj_escalar("update seg_usuario set preferencias = @p where usuario = 'admin'", "@p", l_str_antes)
                End Try
            End Using
        End Sub

        ' Enviar correo (formNuevo nc=enviarmail): una dirección mal escrita en Para se indica en la ventana, sin página de error.
        <Fact>
        Public Sub FormNuevo_EnviarCorreo_DireccionMalEscritaSeIndica()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?nc=enviarmail&s=Aviso"
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*\$btiAceptar)""").Groups(1).Value,
                                          New Dictionary(Of String, String) From {{Regex.Match(l_str_html, "name=""([^""]*\$txtPara)""").Groups(1).Value, "tecnico sin arroba"}})
                Assert.Equal("/forms/general/formNuevo.aspx", l_obj.f_str_rutaFinal())
                Assert.Matches("id=""[^""]*lbl_mensaje""[^>]*>[^<]+<", l_str_html)
            End Using
        End Sub

        ''' <summary>Preferencias guardadas del administrador (seg_usuario.preferencias) como texto.</summary>
        Private Shared Function f_str_preferenciasAdmin() As String
            Dim l_obj As Object = ClienteSitio.f_obj_escalar("select preferencias from seg_usuario where usuario = @u", "@u", "admin")
            Return If(TypeOf l_obj Is Byte(), System.Text.Encoding.Default.GetString(CType(l_obj, Byte())), "")
        End Function

        ' El registro elegido (?id=) queda en edición y guarda el cambio.
        <Fact>
        Public Sub TablaMarca_EditarRegistro_GuardaElCambio()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_marca As String = FormularioSitio.f_str_unico("Marca ")
                Dim l_int_id As Integer = f_int_crearMarca(l_obj, l_str_marca, "E1")
                Assert.True(l_int_id > 0)
                Dim l_str_ruta As String = MARCA & "?id=" & l_int_id

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), FormularioSitio.f_str_estadoFormulario(l_str_html))
                Assert.Equal(l_str_marca, FormularioSitio.f_str_valorCampo(l_str_html, "$txt_marca"))
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, FORM_MARCA & "imbGuardar",
                    New Dictionary(Of String, String) From {{FORM_MARCA & "txt_marca_codigo", "E2"}})

                Assert.Equal(MARCA, l_obj.f_str_rutaFinal())
                Assert.Equal("E2", CStr(ClienteSitio.f_obj_escalar("select marca_codigo from cat_marca where id = @id", "@id", l_int_id.ToString())))
            End Using
        End Sub

        ' "nuevo" de la barra deja la forma en edición sin registro y guardar crea la fila.
        <Fact>
        Public Sub TablaMarca_NuevoYGuardar_CreaElRegistro()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_marca As String = FormularioSitio.f_str_unico("Marca ")

                Dim l_str_html As String = l_obj.f_str_get(MARCA)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, MARCA, l_str_html, BARRA & "imbNuevo")
                Assert.Equal("", FormularioSitio.f_str_valorCampo(l_str_html, "$txt_marca"))
                FormularioSitio.f_str_enviar(l_obj, MARCA, l_str_html, FORM_MARCA & "imbGuardar",
                    New Dictionary(Of String, String) From {{FORM_MARCA & "txt_marca", l_str_marca}, {FORM_MARCA & "txt_marca_codigo", "N1"}})

                Assert.Equal(MARCA, l_obj.f_str_rutaFinal())
                Assert.Equal(1, CInt(ClienteSitio.f_obj_escalar("select count(*) from cat_marca where active = 1 and marca_codigo = 'N1' and marca = @m", "@m", l_str_marca)))
            End Using
        End Sub

        ' Buscar con parte del nombre filtra la tabla; con un único resultado la página lo elige.
        <Fact>
        Public Sub TablaMarca_Buscar_EncuentraElRegistro()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_marca As String = FormularioSitio.f_str_unico("Marca ")
                Assert.True(f_int_crearMarca(l_obj, l_str_marca, "B1") > 0)

                Dim l_str_html As String = l_obj.f_str_get(MARCA)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, MARCA, l_str_html, BARRA & "imbBuscar")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, MARCA, l_str_html, BARRA & "imbBuscar",
                    New Dictionary(Of String, String) From {{FORM_MARCA & "txt_marca", l_str_marca.Substring(8)}})

                Assert.Equal(MARCA, l_obj.f_str_rutaFinal())
                Assert.Equal(l_str_marca, FormularioSitio.f_str_valorCampo(l_str_html, "$txt_marca"))
                Assert.Equal("B1", FormularioSitio.f_str_valorCampo(l_str_html, "$txt_marca_codigo"))
                ' el registro elegido queda elegido: guardar lo edita y no crea otro
                FormularioSitio.f_str_enviar(l_obj, MARCA, l_str_html, FORM_MARCA & "imbGuardar", New Dictionary(Of String, String) From {{FORM_MARCA & "txt_marca_codigo", "B2"}})
                Assert.Equal("B2", CStr(ClienteSitio.f_obj_escalar("select group_concat(marca_codigo) from cat_marca where marca = @m", "@m", l_str_marca)))
            End Using
        End Sub

        ' Buscar de la barra, con una fila elegida en la grilla, deja el formulario en el estado que su control lee como búsqueda:
        ' limpia los campos de esa fila, que no quedan como criterios, y buscar por la segunda fila lista solo a ella. p_str_insertar crea
        ' una fila de nombre @n y devuelve con qué se la busca en p_str_campo (parte del nombre; en el reemplazo, su repuesto). Los
        ' dos tipos de catálogo difieren en una opción de radio, que también se limpia.
        <Theory>
        <InlineData("/forms/cat/cat_tipoCatalogo.aspx", "txt_tipoCatalogo", "insert into cat_tipoCatalogo (eid, uid, active, tipoCatalogo, tipoCatalogo_codigo, afectaInventario, afectaProduccion) values ('01', '', 1, @n, @n, @n like 'Fila A%', 0); select substring(@n, 9)")>
        <InlineData("/forms/doc/doc_incoterm.aspx", "txt_incoterm", "insert into doc_incoterm (eid, uid, active, incoterm, incoterm_codigo) values ('01', '', 1, @n, @n); select substring(@n, 9)")>
        <InlineData("/forms/cat/cat_reemplazo.aspx", "bus_catalogo_repuesto$drpListado", "insert into cat_catalogo (eid, uid, active, catalogo, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, 2, 0, 0);" &
            " insert into `cat_catalogo.repuesto` (id, eid, uid, active, `catalogo.repuesto`, vigente, id_marca) values (last_insert_id(), '01', '', 1, @n, 1, 0);" &
            " insert into cat_reemplazo (eid, uid, active, `id_catalogo.repuesto`, `id_catalogo.repuesto_1`, id_tipoReemplazo, reemplazo) values ('01', '', 1, last_insert_id(), last_insert_id(), 1, @n); select `id_catalogo.repuesto` from cat_reemplazo where reemplazo = @n")>
        <InlineData("/forms/doc/doc_opcion.aspx", "txt_opcion", "insert into doc_opcion (eid, uid, active, opcion, opcion_codigo) values ('01', '', 1, @n, @n); select substring(@n, 9)")>
        <InlineData("/forms/doc/doc_tipoPendiente.aspx", "txt_tipoPendiente", "insert into doc_tipoPendiente (eid, uid, active, tipoPendiente, tipoPendiente_codigo) values ('01', '', 1, @n, @n); select substring(@n, 9)")>
        <InlineData("/forms/equ/equ_campana.aspx", "txt_campana", "insert into equ_campana (eid, uid, active, campana, campana_codigo) values ('01', '', 1, @n, @n); select substring(@n, 9)")>
        <InlineData("/forms/gui/gui_textoDefecto.aspx", "txt_textoDefecto", "insert into gui_textoDefecto (eid, uid, active, textoDefecto, textoDefecto_codigo) values ('01', '', 1, @n, @n); select substring(@n, 9)")>
        <InlineData("/forms/rep/rep_categoria.aspx", "txt_categoria", "insert into rep_categoria (eid, uid, active, categoria, categoria_codigo, id_categoria) values ('01', '', 1, @n, @n, 0); select substring(@n, 9)")>
        <InlineData("/forms/rep/rep_reporte.aspx", "txt_reporte", "insert into rep_reporte (eid, uid, active, reporte, reporte_codigo, esFormato, basica, tieneGraficos, id_funcionalidad, orden, esmvc) values ('01', '', 1, @n, @n, 0, 0, 0, 0, 0, 0); select substring(@n, 9)", "delete from rep_reporte where reporte = @n")>
        <InlineData("/forms/tax/tax_nivelTax.aspx", "txt_nivelTax", "insert into tax_nivelTax (eid, uid, active, nivelTax, nivelTax_codigo) values ('01', '', 1, @n, @n); select substring(@n, 9)")>
        <InlineData("/forms/gui/gui_bloqueHome.aspx", "txt_bloqueHome", "insert into gui_bloqueHome (eid, uid, active, bloqueHome, bloqueHome_codigo) values ('01', '', 1, @n, @n); select substring(@n, 9)")>
        <InlineData("/forms/ter/ter_sector.aspx", "txt_sector", "insert into ter_sector (eid, uid, active, sector, sector_codigo) values ('01', '', 1, @n, @n); select substring(@n, 9)")>
        <InlineData("/forms/ter/ter_sucursal.aspx", "txt_sucursal", "insert into ter_sucursal (eid, uid, active, sucursal, sucursal_codigo, id_tercero, id_estadoTercero, id_zona, id_sucursal, codigorecursiva, paraVenta, paraSoporte, paraAlquiler," &
            " contacto, telefono, Fax, Email, Direccion, id_usuario_asesor, id_usuario_tecnico, id_listaprecio) values ('01', '', 1, @n, @n, 0, 1, 0, 0, '', 1, 1, 1, '', '1', '', '', 'Calle', 0, 0, 0); select substring(@n, 9)", "delete from ter_sucursal where sucursal = @n")>
        Public Sub PaginaTabla_BuscarConFilaElegida_NoArrastraSusCampos(ByVal p_str_ruta As String, ByVal p_str_campo As String, ByVal p_str_insertar As String, Optional ByVal p_str_quitar As String = "")
            Dim l_str_form As String = "ctl00$cph_general$" & p_str_ruta.Substring(p_str_ruta.LastIndexOf("/"c) + 1).Replace(".aspx", "") & "$"
            Dim l_str_primera As String = FormularioSitio.f_str_unico("Fila A "), l_str_segunda As String = FormularioSitio.f_str_unico("Fila B ")
            ClienteSitio.f_obj_escalar(p_str_insertar, "@n", l_str_primera)
            Dim l_str_buscar As String = CStr(ClienteSitio.f_obj_escalar(p_str_insertar, "@n", l_str_segunda))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(p_str_ruta)
                ' clic en la fila de la primera en la grilla
                Dim l_str_fila As String = Regex.Match(l_str_html, "(Select\$\d+)&#39;\)""(?:(?!</tr>).)*>" & l_str_primera & "<", RegexOptions.Singleline).Groups(1).Value
                Assert.NotEqual("", l_str_fila)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, p_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_grilla$griPrincipal$grvLista"}, {"__EVENTARGUMENT", l_str_fila}})
                l_str_html = FormularioSitio.f_str_enviar(l_obj, p_str_ruta, l_str_html, BARRA & "imbBuscar")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, p_str_ruta, l_str_html, BARRA & "imbBuscar",
                    New Dictionary(Of String, String) From {{l_str_form & p_str_campo, l_str_buscar}})

                Assert.Equal(p_str_ruta, l_obj.f_str_rutaFinal())
                Dim l_str_grilla As String = Regex.Match(l_str_html, "id=""[^""]*griPrincipal_grvLista"".*?</table>", RegexOptions.Singleline).Value
                Assert.Contains(">" & l_str_segunda & "<", l_str_grilla)
                Assert.DoesNotContain(">" & l_str_primera & "<", l_str_grilla)
            End Using
            ' p_str_quitar borra las filas de las tablas que otras pruebas eligen en su lista (hasta cfg_maxRegistrosAutocomplete filas)
            If p_str_quitar <> "" Then ClienteSitio.f_obj_escalar(p_str_quitar, "@n", l_str_primera) : ClienteSitio.f_obj_escalar(p_str_quitar, "@n", l_str_segunda)
        End Sub

        ' Nuevo de campañas deja el formulario en creación: guardar crea la campaña con su tempario, y buscar por ese tempario la
        ' encuentra.
        <Fact>
        Public Sub TablaCampana_Nuevo_GuardaYSeBuscaPorSuTempario()
            Const RUTA As String = "/forms/equ/equ_campana.aspx", FORM As String = "ctl00$cph_general$equ_campana$"
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_campana As String = FormularioSitio.f_str_unico("Campana ")
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbNuevo")
                FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_campana", l_str_campana}, {FORM & "rbl_activo", "1"}})
                Dim l_int_tempario As Integer = CInt(ClienteSitio.f_obj_escalar("select `id_catalogo.tempario` from equ_campana where campana = @c", "@c", l_str_campana))
                Assert.True(l_int_tempario > 0)

                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbBuscar")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, BARRA & "imbBuscar", New Dictionary(Of String, String) From {
                    {FORM & "bus_catalogo_tempario$drpListado", CStr(l_int_tempario)}})
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
                Assert.Contains(">" & l_str_campana & "<", Regex.Match(l_str_html, "id=""[^""]*griPrincipal_grvLista"".*?</table>", RegexOptions.Singleline).Value)
            End Using
        End Sub

        ' Nuevo de perfiles deja el formulario en el estado que su control guarda: guardar crea el perfil, y elegir su fila en la
        ' grilla muestra su nombre en el formulario.
        <Fact>
        Public Sub TablaPerfil_Nuevo_GuardaYSuFilaLoMuestra()
            Const RUTA As String = "/forms/seg/seg_perfil.aspx", FORM As String = "ctl00$cph_general$seg_perfil$"
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_perfil As String = FormularioSitio.f_str_unico("Perfil ")
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbNuevo")
                FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_perfil", l_str_perfil}, {FORM & "rbl_mostrarBotones", "1"}, {FORM & "rbl_paraCliente", "0"}, {FORM & "rbl_paraProveedor", "0"}})
                Assert.Equal(1, CInt(ClienteSitio.f_obj_escalar("select count(*) from seg_perfil where perfil = @p and active = 1", "@p", l_str_perfil)))

                l_str_html = l_obj.f_str_get(RUTA)
                Dim l_str_fila As String = Regex.Match(l_str_html, "(Select\$\d+)&#39;\)""(?:(?!</tr>).)*>" & l_str_perfil & "<", RegexOptions.Singleline).Groups(1).Value
                Assert.NotEqual("", l_str_fila)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_grilla$griPrincipal$grvLista"}, {"__EVENTARGUMENT", l_str_fila}})
                Assert.Equal(l_str_perfil, FormularioSitio.f_str_valorCampo(l_str_html, "$txt_perfil"))
            End Using
        End Sub

        ' El formulario de atributos ofrece los tipos de atributo con los ids que leen las pantallas (2 número, 3 texto, 4 lista,
        ' 9 opción de la lista de chequeo; con opciones 4, 5, 9 y 10) y guarda un atributo nuevo del tipo elegido. "Es variable"
        ' muestra y esconde el mínimo y el máximo con esconderSegunEsVariableAtributo, de los scripts de la página.
        <Fact>
        Public Sub TablaAtributo_NuevoDelTipoElegido_OfreceLosTiposYLoGuarda()
            Const RUTA As String = "/forms/cat/cat_atributo.aspx", FORM As String = "ctl00$cph_general$cat_atributo$"
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_inicio As String = l_obj.f_str_get(RUTA)
                Assert.Contains("function esconderSegunEsVariableAtributo(", l_obj.f_str_scriptsPagina(l_str_inicio))
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_inicio, BARRA & "imbNuevo")
                Assert.Contains("esconderSegunEsVariableAtributo(document.getElementById(", l_str_html)
                Dim l_str_lista As String = Regex.Match(WebUtility.HtmlDecode(l_str_html), "<select[^>]*bus_tipoAtributo_drpListado[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
                For Each l_str_tipo As String In {"2"">Número", "3"">Texto", "4"">Lista", "5"">Lista múltiple", "9"">Opción", "10"">Lista designada"}
                    Assert.Contains("value=""" & l_str_tipo & "<", l_str_lista)
                Next
                Dim l_str_atributo As String = FormularioSitio.f_str_unico("Estado ")
                FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_atributo", l_str_atributo}, {FORM & "rbl_esVariable", "0"}, {FORM & "rbl_resaltado", "1"}, {FORM & "bus_tipoAtributo$drpListado", "9"}})
                Assert.Equal(9, CInt(ClienteSitio.f_obj_escalar("select id_tipoAtributo from cat_atributo where atributo = @a", "@a", l_str_atributo)))
            End Using
        End Sub

        ' La grilla de la búsqueda muestra las columnas de datos de la tabla con sus títulos, no solo el id, y sus filas se eligen.
        <Fact>
        Public Sub TablaMarca_Buscar_LaGrillaMuestraLasColumnasDeDatos()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_marca As String = FormularioSitio.f_str_unico("Marca ")
                Assert.True(f_int_crearMarca(l_obj, l_str_marca & "A", "G1") > 0)
                Assert.True(f_int_crearMarca(l_obj, l_str_marca & "B", "G2") > 0)
                Assert.True(f_int_crearMarca(l_obj, l_str_marca & "<b>C</b> & co", "G3") > 0)

                Dim l_str_html As String = l_obj.f_str_get(MARCA)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, MARCA, l_str_html, BARRA & "imbBuscar")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, MARCA, l_str_html, BARRA & "imbBuscar",
                    New Dictionary(Of String, String) From {{FORM_MARCA & "txt_marca", l_str_marca}})

                Dim l_str_grilla As String = Regex.Match(l_str_html, "id=""[^""]*grvLista"".*?</table>", RegexOptions.Singleline).Value
                Assert.Contains(">" & ClienteSitio.f_str_textoRecurso("res_campoGrilla", "cat_marca_marca") & "<", l_str_grilla)
                Assert.Contains(">" & l_str_marca & "B<", l_str_grilla)
                Assert.Contains(">G1<", l_str_grilla)
                ' el nombre guardado se muestra como texto
                Assert.Contains(">" & l_str_marca & "&lt;b&gt;C&lt;/b&gt; &amp; co<", l_str_grilla)
                ' el clic en una fila llama a s_postbackGrilla antes de elegirla: los scripts de la página la definen
                Assert.Contains("s_postbackGrilla(", l_str_grilla)
                Assert.Contains("function s_postbackGrilla(", l_obj.f_str_scriptsPagina(l_str_html))
            End Using
        End Sub

        ' El panel de información del tipo de contrato elegido en la grilla muestra su nombre y código como texto.
        <Fact>
        Public Sub TablaTipoContrato_Elegir_ElPanelMuestraElNombreComoTexto()
            Const RUTA As String = "/forms/cnt/cnt_tipoContrato.aspx"
            Dim l_str_tipo As String = FormularioSitio.f_str_unico("Tipo <b>C</b> & co ")
            ClienteSitio.f_obj_escalar("insert into cnt_tipoContrato (eid, uid, active, tipoContrato, tipoContrato_codigo) values ('01', '', 1, @n, 'T<i>1</i>')", "@n", l_str_tipo)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_str_fila As String = Regex.Match(l_str_html, "(Select\$\d+)&#39;\)""(?:(?!</tr>).)*>" & Regex.Escape(System.Net.WebUtility.HtmlEncode(l_str_tipo)) & "<", RegexOptions.Singleline).Groups(1).Value
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_grilla$griPrincipal$grvLista"}, {"__EVENTARGUMENT", l_str_fila}})

                Assert.Contains("class=""lbl_textoInformacion"">" & System.Net.WebUtility.HtmlEncode(l_str_tipo) & "<", l_str_html)
                Assert.Contains("class=""lbl_textoInformacion"">T&lt;i&gt;1&lt;/i&gt;<", l_str_html)
            End Using
        End Sub

        ' Nuevo y buscar de la barra no validan el formulario en el navegador (con sus campos requeridos vacíos el clic
        ' no enviaba nada).
        <Fact>
        Public Sub TablaMarca_NuevoYBuscar_NoValidanElFormulario()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = WebUtility.HtmlDecode(l_obj.f_str_get(MARCA))
                For Each l_str_boton As String In {"imbNuevo", "imbBuscar"}
                    Dim l_str_etiqueta As String = Regex.Match(l_str_html, "<input[^>]*name=""" & Regex.Escape(BARRA & l_str_boton) & """[^>]*>").Value
                    Assert.NotEqual("", l_str_etiqueta)
                    Assert.DoesNotMatch("WebForm_DoPostback\([^)]*,\w+,\w+,true", l_str_etiqueta)
                Next
            End Using
        End Sub

        ' Eliminar pide confirmación y, aceptada, desactiva el registro.
        <Fact>
        Public Sub TablaMarca_EliminarConfirmado_DesactivaElRegistro()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_marca As String = FormularioSitio.f_str_unico("Marca ")
                Dim l_int_id As Integer = f_int_crearMarca(l_obj, l_str_marca, "D1")
                Assert.True(l_int_id > 0)
                Dim l_str_ruta As String = MARCA & "?id=" & l_int_id

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, BARRA & "imbEliminar")
                Dim l_obj_aceptar As Match = Regex.Match(l_str_html, "<input type=""image"" name=""(ctl00\$cph_barraHerramientas\$popupInterno\$[^""]*)"" src=""[^""]*aceptar")
                Assert.True(l_obj_aceptar.Success, "sin botón aceptar en la confirmación")
                Assert.True(CBool(ClienteSitio.f_obj_escalar("select active from cat_marca where id = @id", "@id", l_int_id.ToString())))
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_obj_aceptar.Groups(1).Value)

                Assert.False(CBool(ClienteSitio.f_obj_escalar("select active from cat_marca where id = @id", "@id", l_int_id.ToString())))
            End Using
        End Sub

        ' En las páginas de tabla cuyos formularios leen el estado con otros nombres (o números) que los que pone la página,
        ' "nuevo" y "duplicar" de la barra, con guardar, crean cada uno su registro. gas_gasto pide un tipo de gasto;
        ' gen_envioCorreo, el caso de la regla (4: cambio de estado del documento), que guarda al frente del código.
        ' La tarifa, el flujo de documentos y el campo de reporte guardan las opciones de las listas que lee su código
        ' (estrategia, réplica de ítems, Sí/No; p_str_condicion), y el duplicado las vuelve a cargar y guardar.
        <Theory>
        <InlineData("/forms/gas/gas_gasto.aspx", "gasto", "")>
        <InlineData("/forms/gen/gen_envioCorreo.aspx", "envioCorreo", "drp_envioCorreo_codigo=4-estadoDocumento")>
        <InlineData("/forms/ort/ort_motivoCancelacion.aspx", "motivoCancelacion", "")>
        <InlineData("/forms/ter/ter_sector.aspx", "sector", "")>
        <InlineData("/forms/ter/ter_cargoContacto.aspx", "cargoContacto", "")>
        <InlineData("/forms/equ/equ_estadoEquipo.aspx", "estadoEquipo", "")>
        <InlineData("/forms/gen/gen_zona.aspx", "zona", "")>
        <InlineData("/forms/dis/dis_estadoEvento.aspx", "estadoEvento", "")>
        <InlineData("/forms/cat/cat_tarifa.aspx", "tarifa", "drp_estrategia=2&txt_precio=150&txt_prioridad=1&rbl_valorPorUnidad=1", " and estrategia = 2")>
        <InlineData("/forms/doc/doc_flujoDocumento.aspx", "flujoDocumento", "drp_replicarItems=1&drp_replicarItemsActividades=3&rbl_restrictivo=1&rbl_replicarAtributos=0", " and replicarItems = 1 and replicarItemsActividades = 3")>
        <InlineData("/forms/rep/rep_campoReporte.aspx", "campoReporte", "txt_tabla=ter_tercero&txt_valorDefecto=0&rbl_esParametro=1&rbl_esSerie=0", " and esParametro = 1 and esSerie = 0")>
        Public Sub PaginaTabla_NuevoYDuplicar_GuardanCadaRegistro(ByVal p_str_ruta As String, ByVal p_str_campo As String, ByVal p_str_otro As String, Optional ByVal p_str_condicion As String = "")
            Dim l_str_tabla As String = p_str_ruta.Substring(p_str_ruta.LastIndexOf("/"c) + 1).Replace(".aspx", "")
            Dim l_str_form As String = "ctl00$cph_general$" & l_str_tabla & "$"
            Dim l_str_nuevo As String = FormularioSitio.f_str_unico("N"), l_str_copia As String = FormularioSitio.f_str_unico("D")
            Dim l_dic As New Dictionary(Of String, String) From {{l_str_form & "txt_" & p_str_campo, l_str_nuevo}}
            For Each l_str_par As String In p_str_otro.Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
                l_dic(l_str_form & l_str_par.Split("="c)(0)) = l_str_par.Split("="c)(1)
            Next
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(p_str_ruta)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, p_str_ruta, l_str_html, BARRA & "imbNuevo")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, p_str_ruta, l_str_html, l_str_form & "imbGuardar", l_dic)
                ' el registro guardado (nuevo o dúplica) queda en edición
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), documentos.f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
                l_str_html = FormularioSitio.f_str_enviar(l_obj, p_str_ruta, l_str_html, BARRA & "imbDuplicar")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, p_str_ruta, l_str_html, l_str_form & "imbGuardar",
                    New Dictionary(Of String, String) From {{l_str_form & "txt_" & p_str_campo, l_str_copia}})
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), documentos.f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
            End Using
            For Each l_str_valor As String In {l_str_nuevo, l_str_copia}
                Assert.Equal(1, CInt(ClienteSitio.f_obj_escalar("select count(*) from " & l_str_tabla & " where active = 1 and " & p_str_campo & " = @v" & p_str_condicion, "@v", l_str_valor)))
            Next
            If l_str_tabla = "gen_envioCorreo" Then Assert.StartsWith("4_", CStr(ClienteSitio.f_obj_escalar("select envioCorreo_codigo from gen_envioCorreo where envioCorreo = @v", "@v", l_str_copia)))
        End Sub

        ' Duplicar el estado de evento abierto lo muestra como dúplica; la copia guardada con otro nombre conserva el código
        ' del original y sus filas en la tabla intermedia (dis_evento_estadoevento).
        <Fact>
        Public Sub EstadoEvento_Duplicar_CopiaCodigoYFilasIntermedias()
            Const FORM As String = "ctl00$cph_general$dis_estadoEvento$"
            Dim l_str_estado As String = FormularioSitio.f_str_unico("EE"), l_str_copia As String = FormularioSitio.f_str_unico("EC")
            Dim l_str_ruta As String = "/forms/dis/dis_estadoEvento.aspx?id=" & CStr(ClienteSitio.f_obj_escalar("insert into dis_estadoEvento (eid, uid, active, estadoEvento, estadoEvento_codigo) values ('01', '', 1, @e, @e);" &
                " insert into dis_evento_estadoevento (eid, active, id_estadoEvento) values ('01', 1, last_insert_id()); select id_estadoEvento from dis_evento_estadoevento where id = last_insert_id()", "@e", l_str_estado))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), BARRA & "imbDuplicar")
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioDuplica"), documentos.f_str_etiqueta(l_str_html, "lbl_estadoFormulario"))
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {{FORM & "txt_estadoEvento", l_str_copia}})
            End Using
            Assert.Equal(1, CInt(ClienteSitio.f_obj_escalar("select count(*) from dis_estadoEvento e join dis_evento_estadoevento r on r.id_estadoEvento = e.id and r.active = 1" &
                " where e.estadoEvento = @c and e.estadoEvento_codigo = '" & l_str_estado & "'", "@c", l_str_copia)))
        End Sub

        ' Duplicar una zona, un equipo o una familia abiertos y guardar la copia con otro nombre copia también sus filas en la
        ' tabla intermedia (contratos de la zona, atributos del equipo, fallas de la familia): vaciar otra vez el formulario
        ' duplicado no borra el origen. La otra columna lleva 1: con la lectura del equipo la copia se guarda como movimiento,
        ' que es donde el equipo copia sus intermedias.
        <Theory>
        <InlineData("/forms/gen/gen_zona.aspx", "zona", "nivel", "cnt_contrato_zona")>
        <InlineData("/forms/equ/equ_equipo.aspx", "equipo_serial", "horometroActual", "equ_equipoAtributo")>
        <InlineData("/forms/gen/gen_familia.aspx", "familia", "familia_codigo", "equ_familia_falla")>
        Public Sub Duplicar_ZonaEquipoYFamilia_CopianSusFilasIntermedias(ByVal p_str_ruta As String, ByVal p_str_campo As String, ByVal p_str_campoUno As String, ByVal p_str_intermedia As String)
            Dim l_str_tabla As String = p_str_ruta.Substring(p_str_ruta.LastIndexOf("/"c) + 1).Replace(".aspx", "")
            Dim l_str_columna As String = "id_" & l_str_tabla.Substring(4), FORM As String = "ctl00$cph_general$" & l_str_tabla & "$"
            Dim l_str_origen As String = FormularioSitio.f_str_unico("DO"), l_str_copia As String = FormularioSitio.f_str_unico("DC")
            Dim l_str_ruta As String = p_str_ruta & "?id=" & CStr(ClienteSitio.f_obj_escalar("insert into " & l_str_tabla & " (eid, uid, active, " & p_str_campo & ", " & p_str_campoUno & ") values ('01', '', 1, @v, 1);" &
                " insert into " & p_str_intermedia & " (eid, active, " & l_str_columna & ") values ('01', 1, last_insert_id()); select " & l_str_columna & " from " & p_str_intermedia & " where id = last_insert_id()", "@v", l_str_origen))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), BARRA & "imbDuplicar")
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {{FORM & "txt_" & p_str_campo, l_str_copia}})
            End Using
            Assert.Equal(1, CInt(ClienteSitio.f_obj_escalar("select count(*) from " & l_str_tabla & " t join " & p_str_intermedia & " r on r." & l_str_columna & " = t.id and r.active = 1" &
                " where t." & p_str_campo & " = @c", "@c", l_str_copia)))
        End Sub

        ' Una sucursal con una hija, sus tres opciones en Sí, un usuario y una lista de precios: guardarla abierta conserva sus
        ' opciones; duplicarla guarda la copia con esas opciones, su usuario (ter_sucursal_usuario) y su lista, sin filas de la
        ' sucursal 0; y buscar por ella como padre lista a la hija (cuyo padre tiene el código recursivo buscado) y no a ella.
        <Fact>
        Public Sub Sucursal_GuardarDuplicarYBuscarPorPadre_ConservanOpcionesFilasYHija()
            Const RUTA As String = "/forms/ter/ter_sucursal.aspx", FORM As String = "ctl00$cph_general$ter_sucursal$"
            Dim l_str As String = FormularioSitio.f_str_unico("SP"), l_str_copia As String = FormularioSitio.f_str_unico("SC")
            Const SUCURSAL As String = "insert into ter_sucursal (eid, uid, active, sucursal, sucursal_codigo, id_tercero, id_estadoTercero, id_zona, id_sucursal, codigorecursiva, paraVenta," &
                " paraSoporte, paraAlquiler, contacto, telefono, Fax, Email, Direccion, id_usuario_asesor, id_usuario_tecnico, id_listaprecio) "
            Dim l_str_id As String = CStr(ClienteSitio.f_obj_escalar("insert into ter_tercero (eid, uid, active, tercero, esCliente, esProveedor, id_estadoTercero, id_zona) values ('01', '', 1, @n, 1, 0, 1, 0);" &
                " insert into cat_listaPrecio (eid, uid, active, listaPrecio, listaPrecio_codigo) values ('01', '', 1, @n, @n);" &
                SUCURSAL & "select '01', '', 1, @n, 'P', id, 1, 0, 0, concat(@n, '.'), 1, 1, 1, '', '1', '', '', 'Calle', 0, 0, 0 from ter_tercero where tercero = @n;" &
                SUCURSAL & "select '01', '', 1, concat('SH', substring(@n, 3)), 'H', id_tercero, 1, 0, id, concat(@n, '.001.'), 0, 0, 0, '', '1', '', '', 'Calle', 0, 0, 0 from ter_sucursal where sucursal = @n;" &
                " insert into ter_sucursal_usuario (eid, uid, active, id_sucursal, id_usuario) select '01', '', 1, id, 1 from ter_sucursal where sucursal = @n;" &
                " insert into ter_sucursal_listaprecio (eid, uid, active, id_sucursal, id_listaprecio) select '01', '', 1, s.id, l.id from ter_sucursal s, cat_listaPrecio l where s.sucursal = @n and l.listaPrecio = @n;" &
                " select id from ter_sucursal where sucursal = @n", "@n", l_str))
            Dim l_int_ceros As Integer = CInt(ClienteSitio.f_obj_escalar("select count(*) from ter_sucursal_usuario where id_sucursal = 0 and @x = @x", "@x", ""))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA & "?id=" & l_str_id, l_obj.f_str_get(RUTA & "?id=" & l_str_id), FORM & "imbGuardar")
                Assert.Equal("1,1,1", CStr(ClienteSitio.f_obj_escalar("select concat_ws(',', paraVenta, paraSoporte, paraAlquiler) from ter_sucursal where id = @id", "@id", l_str_id)))

                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA & "?id=" & l_str_id, l_str_html, BARRA & "imbDuplicar")
                FormularioSitio.f_str_enviar(l_obj, RUTA & "?id=" & l_str_id, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_sucursal", l_str_copia}, {FORM & "txt_sucursal_codigo", "C"}})
                Assert.Equal("1,1,1,1,1", CStr(ClienteSitio.f_obj_escalar("select concat_ws(',', s.paraVenta, s.paraSoporte, s.paraAlquiler, count(u.id), s.id_listaprecio = l.id) from ter_sucursal s" &
                    " join cat_listaPrecio l on l.listaPrecio = @n left join ter_sucursal_usuario u on u.id_sucursal = s.id and u.id_usuario = 1 and u.active = 1 where s.sucursal = '" & l_str_copia & "' group by s.id", "@n", l_str)))
                Assert.Equal(l_int_ceros, CInt(ClienteSitio.f_obj_escalar("select count(*) from ter_sucursal_usuario where id_sucursal = 0 and @x = @x", "@x", "")))

                ' el padre en su lista o, con muchas sucursales, en la ventana de búsqueda por su nombre (un resultado queda elegido)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbBuscar")
                Dim l_dic_padre As New Dictionary(Of String, String) From {{FORM & "bus_sucursal$drpListado", l_str_id}}
                If Not l_str_html.Contains(FORM & "bus_sucursal$drpListado") Then
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "bus_sucursal$imb_buscar", New Dictionary(Of String, String) From {{FORM & "bus_sucursal$grd_buscar$ctl02$txt_buscar", l_str}})
                    l_dic_padre.Clear()
                End If
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, BARRA & "imbBuscar", l_dic_padre)
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
                Dim l_str_grilla As String = Regex.Match(l_str_html, "id=""[^""]*griPrincipal_grvLista"".*?</table>", RegexOptions.Singleline).Value
                Assert.Contains(">SH" & l_str.Substring(2) & "<", l_str_grilla)
                Assert.DoesNotContain(">" & l_str & "<", l_str_grilla)
            End Using
            ' sin sus filas: otras pruebas eligen la sucursal y la lista en su lista (hasta cfg_maxRegistrosAutocomplete filas)
            ClienteSitio.f_obj_escalar("delete u from ter_sucursal_usuario u join ter_sucursal s on s.id = u.id_sucursal join ter_tercero t on t.id = s.id_tercero where t.tercero = @n;" &
                " delete sl from ter_sucursal_listaprecio sl join cat_listaPrecio l on l.id = sl.id_listaprecio where l.listaPrecio = @n; delete from cat_listaPrecio where listaPrecio = @n;" &
                " delete s from ter_sucursal s join ter_tercero t on t.id = s.id_tercero where t.tercero = @n; delete from ter_tercero where tercero = @n", "@n", l_str)
        End Sub

        ' "nuevo" en un navegador no exige los campos que el programa llena (número del gasto, totales de la requisición,
        ' tasa de cambio de la orden de compra al elegir moneda) ni el documento de la entrada, la salida y la requisición, que
        ' la semilla no pide (_columnas.requerido 0): sus validadores llegan apagados, o el navegador no envía. Tampoco "es salida"
        ' del tipo de documento, que el código deshabilita al crear y editar.
        <Theory>
        <InlineData("/forms/gas/gas_gasto.aspx", "rfv_numero")>
        <InlineData("/forms/doc/doc_documento_requisicion.aspx", "rfv_subtotal,rfv_descuento,rfv_iva,rfv_total,rfv_documento_requisicion")>
        <InlineData("/forms/doc/doc_documento_ordenCompra.aspx", "rfv_cot_trm")>
        <InlineData("/forms/doc/doc_documento_entrada.aspx", "rfv_documento_entrada")>
        <InlineData("/forms/doc/doc_documento_salida.aspx", "rfv_documento_salida")>
        <InlineData("/forms/gen/gen_zona.aspx", "rfv_nivel")>
        <InlineData("/forms/doc/doc_tipoDocumento.aspx", "rfv_esSalida")>
        Public Sub Nuevo_NoExigeLosCamposQueLlenaElPrograma(ByVal p_str_ruta As String, ByVal p_str_validadores As String)
            ' el gasto nuevo lee el tipo elegido en su lista, que tiene el tipo sembrado (REG)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, p_str_ruta, l_obj.f_str_get(p_str_ruta), BARRA & "imbNuevo")
                For Each l_str_validador As String In p_str_validadores.Split(","c)
                    Assert.Contains("_" & l_str_validador & ".enabled = ""False"";", l_str_html)
                Next
            End Using
        End Sub

        ' El árbol de zonas abre una zona (llamada del cliente) y muestra sus zonas hijas; el tiempo de desplazamiento
        ' admite cifras además del separador decimal que le pone el código (filtro Numbers, Custom).
        <Fact>
        Public Sub Zona_AbrirNodoDelArbol_MuestraSusZonasHijas()
            Dim l_str_padre As String = FormularioSitio.f_str_unico("ZP")
            ClienteSitio.f_obj_escalar("insert into gen_zona (eid, active, zona, zona_codigo, id_zona, nivel) values ('01', 1, @v, @v, 0, 1)", "@v", l_str_padre)
            ClienteSitio.f_obj_escalar("insert into gen_zona (eid, active, zona, zona_codigo, id_zona, nivel) select '01', 1, concat(zona, 'H'), concat(zona, '-H'), id, 2 from gen_zona where zona = @v", "@v", l_str_padre)
            Dim l_str_idPadre As String = CStr(ClienteSitio.f_obj_escalar("select id from gen_zona where zona = @v", "@v", l_str_padre))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get("/forms/gen/gen_zona.aspx")
                Dim l_obj_nodo As Match = Regex.Match(WebUtility.HtmlDecode(l_str_html), "TreeView_ToggleExpand \('[^']*Inc_zona1_trv','([0-9_]+)','" & l_str_idPadre & "'")
                Assert.True(l_obj_nodo.Success, "sin la zona en el árbol")
                Assert.DoesNotContain(l_str_padre & "H", l_str_html)
                Assert.Contains("txt_tiempoDesplazamiento"");if(!t||t.__ajxFiltro)return;t.__ajxFiltro=1;var tipo=3,", l_str_html)
                Dim l_str_respuesta As String = FormularioSitio.f_str_enviar(l_obj, "/forms/gen/gen_zona.aspx", l_str_html, "", New Dictionary(Of String, String) From {
                    {"__CALLBACKID", "ctl00$cph_general$Inc_zona1$trv"}, {"__CALLBACKPARAM", l_obj_nodo.Groups(1).Value & "|" & l_str_idPadre & "|||"}})
                Assert.Contains(l_str_padre & "H", l_str_respuesta)
            End Using
        End Sub

        ' Buscar zonas por nombre y nivel resalta en el árbol la zona de ese nivel y no la de otro nivel.
        <Fact>
        Public Sub Zona_BuscarPorNombreYNivel_ResaltaLaZonaEnElArbol()
            Const RUTA As String = "/forms/gen/gen_zona.aspx", FORM As String = "ctl00$cph_general$gen_zona$"
            Dim l_str_zona As String = FormularioSitio.f_str_unico("ZB")
            ClienteSitio.f_obj_escalar("insert into gen_zona (eid, active, zona, zona_codigo, id_zona, nivel) values ('01', 1, @v, @v, 0, 1), ('01', 1, concat(@v, 'N2'), concat(@v, 'N2'), 0, 2)", "@v", l_str_zona)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbBuscar")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, BARRA & "imbBuscar", New Dictionary(Of String, String) From {
                    {FORM & "txt_zona", l_str_zona}, {FORM & "txt_nivel", "1"}, {FORM & "txt_nivel_bus", "1"}})
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
                Assert.Contains("<b>" & l_str_zona & "</b>", WebUtility.HtmlDecode(l_str_html))
                Assert.DoesNotContain("<b>" & l_str_zona & "N2</b>", WebUtility.HtmlDecode(l_str_html))
                ' el botón del formulario lleva la búsqueda a ?f=, cuyo árbol marca la zona; un ?f= que el programa no emitió no la marca
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbBuscar"), FORM & "imbGuardar",
                    New Dictionary(Of String, String) From {{FORM & "txt_zona", l_str_zona}, {FORM & "txt_nivel", "1"}, {FORM & "txt_nivel_bus", "1"}})
                Assert.Contains("trv_zona'>" & l_str_zona & "<", l_str_html)
                Assert.DoesNotContain("trv_zona'>" & l_str_zona & "<", l_obj.f_str_get(RUTA & "?f=nivel=1"))
            End Using
        End Sub

        ' Una zona abierta por su enlace (?id=) guarda su código cambiado y vuelve con su árbol; elegida en el árbol, "nuevo"
        ' y guardar crean su hija. En Mono el árbol lanzaba SelectedNodeChanged al armarse con la zona ya elegida y
        ' dejaba elegido el nodo quitado al vaciarse: las dos terminaban en la página de error.
        <Fact>
        Public Sub Zona_EditarYCrearHijaDesdeElArbol_VuelvenConSuArbol()
            Const RUTA As String = "/forms/gen/gen_zona.aspx", FORM As String = "ctl00$cph_general$gen_zona$"
            Dim l_str_zona As String = FormularioSitio.f_str_unico("ZE")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbNuevo")
                FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_zona", l_str_zona}, {FORM & "txt_zona_codigo", "E1"}})
                Dim l_str_ruta As String = RUTA & "?id=" & CStr(ClienteSitio.f_obj_escalar("select id from gen_zona where zona = @z", "@z", l_str_zona))

                l_str_html = l_obj.f_str_get(l_str_ruta)
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), FormularioSitio.f_str_estadoFormulario(l_str_html))
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, FORM & "imbGuardar",
                    New Dictionary(Of String, String) From {{FORM & "txt_zona_codigo", "E2"}})
                Assert.Equal("E2", CStr(ClienteSitio.f_obj_escalar("select zona_codigo from gen_zona where zona = @z", "@z", l_str_zona)))
                Assert.Contains(">" & l_str_zona & "</a>", l_str_html)

                l_str_html = l_obj.f_str_get(RUTA)
                Dim l_obj_nodo As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$Inc_zona1\$trv)&#39;,&#39;(sel\|[0-9_]+)&#39;\)"">" & l_str_zona & "<")
                Assert.True(l_obj_nodo.Success, "sin la zona en el árbol")

                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_obj_nodo.Groups(1).Value}, {"__EVENTARGUMENT", l_obj_nodo.Groups(2).Value}})
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, BARRA & "imbNuevo")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM & "txt_zona", l_str_zona & "H"}, {FORM & "txt_zona_codigo", "H"}})

                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), FormularioSitio.f_str_estadoFormulario(l_str_html))
                Assert.Equal("E2-H", CStr(ClienteSitio.f_obj_escalar("select zona_codigo from gen_zona where zona = @z", "@z", l_str_zona & "H")))
            End Using
        End Sub

        ' La familia elegida en el árbol muestra su familia hija, y la hija elegida se abre para editar. El nodo que se
        ' abre después de la página llegaba sin las familias de s_enlazar: 'DataTable must be set prior to using DataView'.
        <Fact>
        Public Sub Familia_ElegirNodoDelArbol_MuestraYAbreSuHija()
            Const RUTA As String = "/forms/gen/gen_familia.aspx"
            Dim l_str_padre As String = FormularioSitio.f_str_unico("FP")
            ClienteSitio.f_obj_escalar("insert into gen_familia (eid, uid, active, familia, familia_codigo, id_familia) values ('01', '', 1, @v, @v, 0)", "@v", l_str_padre)
            ClienteSitio.f_obj_escalar("insert into gen_familia (eid, uid, active, familia, familia_codigo, id_familia) select '01', '', 1, concat(familia, 'H'), concat(familia_codigo, '-H'), id from gen_familia where familia = @v", "@v", l_str_padre)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                For Each l_str_familia As String In {l_str_padre, l_str_padre & "H"}
                    Dim l_obj_nodo As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$fam_familia\$trv)&#39;,&#39;(sel\|[0-9_]+)&#39;\)"">" & l_str_familia & "\(")
                    Assert.True(l_obj_nodo.Success, "sin la familia en el árbol: " & l_str_familia)
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, "", New Dictionary(Of String, String) From {
                        {"__EVENTTARGET", l_obj_nodo.Groups(1).Value}, {"__EVENTARGUMENT", l_obj_nodo.Groups(2).Value}})
                Next
                Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), FormularioSitio.f_str_estadoFormulario(l_str_html))
                Assert.Equal(l_str_padre & "H", FormularioSitio.f_str_valorCampo(l_str_html, "$txt_familia"))
            End Using
        End Sub

        ' En una lista de precios nueva, la ayuda de campos marcada y desmarcada deja el filtro de teclas numéricas del
        ' descuento (lo cambiaba por el que solo oculta la ayuda, y un descuento con letras rompía el guardar).
        <Fact>
        Public Sub ListaPrecio_AyudaDeCampos_ConservaElFiltroNumericoDelDescuento()
            Const RUTA As String = "/forms/cat/cat_listaPrecio.aspx"
            Const FORM As String = "ctl00$cph_general$cat_listaPrecio$"
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), BARRA & "imbNuevo")
                For Each l_str_marca As String In {"on", ""}
                    Dim l_dic As New Dictionary(Of String, String) From {{"__EVENTTARGET", FORM & "chb_ayudaCampo"}, {"__EVENTARGUMENT", ""}}
                    If l_str_marca <> "" Then l_dic(FORM & "chb_ayudaCampo") = l_str_marca
                    l_str_html = l_obj.f_str_post(RUTA, l_str_html, l_dic)
                    Assert.Matches("<input[^>]*name=""" & Regex.Escape(FORM & "txt_porcentajeDescuento") & """[^>]*onkeypress=""[^""]*return pulsaNumero\(", l_str_html)
                Next
            End Using
        End Sub

        ' La familia abierta para editar ofrece como padre otras familias raíz pero no a sus descendientes (hija y nieta),
        ' tampoco en la grilla de la lupa: elegir una cerraba un ciclo y la recursión de hijas no terminaba.
        <Fact>
        Public Sub Familia_Editar_NoOfreceSusDescendientesComoPadre()
            Const RUTA As String = "/forms/gen/gen_familia.aspx?id="
            Dim l_str_padre As String = FormularioSitio.f_str_unico("FD")
            For Each l_str_raiz As String In {l_str_padre, "O" & l_str_padre.Substring(1), "Q" & l_str_padre.Substring(1)}
                ClienteSitio.f_obj_escalar("insert into gen_familia (eid, uid, active, familia, familia_codigo, id_familia) values ('01', '', 1, @v, @v, 0)", "@v", l_str_raiz)
            Next
            For Each l_str_familia As String In {l_str_padre, l_str_padre & "H"}
                ClienteSitio.f_obj_escalar("insert into gen_familia (eid, uid, active, familia, familia_codigo, id_familia) select '01', '', 1, concat(familia, 'H'), concat(familia_codigo, '-H'), id from gen_familia where familia = @v", "@v", l_str_familia)
            Next
            Dim l_str_id As String = CStr(ClienteSitio.f_obj_escalar("select id from gen_familia where familia = @v", "@v", l_str_padre))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                ' la lista del padre y la grilla de su búsqueda (lupa)
                Dim l_str_html As String = l_obj.f_str_get(RUTA & l_str_id)
                Dim l_strV_listas As String() = {Regex.Match(l_str_html, "<select[^>]*bus_familia\$drpListado""[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value, ""}
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA & l_str_id, l_str_html, "ctl00$cph_general$gen_familia$bus_familia$imb_buscar")
                l_strV_listas(1) = Regex.Match(l_str_html, "id=""[^""]*bus_familia_grilla_grvLista""(.*?)</table>", RegexOptions.Singleline).Groups(1).Value
                For Each l_str_lista As String In l_strV_listas
                    Assert.Contains(">O" & l_str_padre.Substring(1) & "<", l_str_lista)
                    Assert.DoesNotContain(l_str_padre, l_str_lista)
                Next
            End Using
        End Sub

        Private Const TERCERO As String = "/forms/ter/ter_tercero.aspx"
        Private Const FORM_TERCERO As String = "ctl00$cph_general$ter_tercero$"

        ' Terceros: "nuevo" y guardar crean cada tercero con su primera sucursal (código nit-1), que su pestaña Sucursales lista;
        ' buscar con parte del nombre encuentra los dos. La lista de zonas del nuevo ofrece una zona raíz (nivel 1, nivelXDefecto).
        <Fact>
        Public Sub Tercero_NuevoGuardarYBuscar_CreaYEncuentraLosDos()
            Dim l_str_nombre As String = FormularioSitio.f_str_unico("Tercero ")
            Dim l_str_zona As String = FormularioSitio.f_str_unico("ZT")
            ClienteSitio.f_obj_escalar("insert into gen_zona (eid, active, zona, zona_codigo, id_zona, nivel) values ('01', 1, @v, @v, 0, 1)", "@v", l_str_zona)
            Dim l_lst_ids As New List(Of Integer)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = ""
                For Each l_str_letra As String In {"A", "B"}
                    l_str_html = l_obj.f_str_get(TERCERO)
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, TERCERO, l_str_html, BARRA & "imbNuevo")
                    Assert.Matches("<option value=""\d+"">" & l_str_zona & "</option>", l_str_html)
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, TERCERO, l_str_html, FORM_TERCERO & "imbGuardar", New Dictionary(Of String, String) From {
                        {FORM_TERCERO & "txt_tercero", l_str_nombre & l_str_letra}, {FORM_TERCERO & "txt_tercero_nombreCorto", l_str_letra},
                        {FORM_TERCERO & "txt_tercero_nit", l_str_nombre.Substring(8) & l_str_letra}, {FORM_TERCERO & "rbl_esProspecto", "0"},
                        {FORM_TERCERO & "rbl_esCliente", "1"}, {FORM_TERCERO & "rbl_esProveedor", "0"}, {FORM_TERCERO & "rbl_esTransportador", "0"},
                        {FORM_TERCERO & "rbl_esFabricante", "0"}, {FORM_TERCERO & "rbl_esEmpresaPropia", "0"}})
                    Assert.Equal(TERCERO, l_obj.f_str_rutaFinal())
                    Assert.Equal(ClienteSitio.f_str_textoRecurso("res_mensajes", "formularioEdicion"), FormularioSitio.f_str_estadoFormulario(l_str_html))
                    Dim l_obj_id As Object = ClienteSitio.f_obj_escalar("select id from ter_tercero where active = 1 and esCliente = 1 and tercero = @t", "@t", l_str_nombre & l_str_letra)
                    Assert.NotNull(l_obj_id)
                    l_lst_ids.Add(CInt(l_obj_id))
                Next

                ' la pestaña Sucursales del último lista la sucursal que se creó con él
                Dim l_obj_pestana As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_sucursalesTercero)&#39;")
                Assert.True(l_obj_pestana.Success, "sin la pestaña de sucursales")
                Dim l_str_sucursales As String = FormularioSitio.f_str_enviar(l_obj, TERCERO, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_obj_pestana.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                Dim l_str_sucursal As String = CStr(ClienteSitio.f_obj_escalar("select id from ter_sucursal where sucursal_codigo = @c", "@c", l_str_nombre.Substring(8) & "B-1"))
                Assert.Contains("inc_sucursalesTercero_gri_sucursales_grvLista_ctl02_lblId"">" & l_str_sucursal & "<", l_str_sucursales)

                l_str_html = l_obj.f_str_get(TERCERO)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, TERCERO, l_str_html, BARRA & "imbBuscar")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, TERCERO, l_str_html, BARRA & "imbBuscar",
                    New Dictionary(Of String, String) From {{FORM_TERCERO & "txt_tercero", l_str_nombre.Substring(8)}})
                Dim l_lst_grilla As List(Of Integer) = Regex.Matches(l_str_html, "griPrincipal_grvLista_ctl\d+_lblId"">(\d+)<").Cast(Of Match)().Select(Function(m) CInt(m.Groups(1).Value)).ToList()
                l_lst_grilla.Sort()
                Assert.Equal(l_lst_ids, l_lst_grilla)
            End Using
        End Sub

        ' La ventana nueva del tercero (formsN) guarda si es empresa propia con el valor Sí/No que lee su código.
        <Fact>
        Public Sub VentanaTercero_EmpresaPropia_GuardaLaEleccion()
            Const RUTA As String = "/forms/general/formNuevo.aspx?nc=ter_tercero"
            Dim l_str_nombre As String = FormularioSitio.f_str_unico("Propia ")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_dic As New Dictionary(Of String, String) From {
                    {"txt_tercero", l_str_nombre}, {"txt_tercero_nit", l_str_nombre.Substring(7)}, {"txt_tercero_nombreCorto", "P"}, {"txt_direccion", "Calle 1"},
                    {"txt_contacto", "Ana"}, {"txt_telefono", "555"}, {"txt_notas$txt_texto", "nota"}, {"rbl_esProspecto", "0"}, {"rbl_esCliente", "0"},
                    {"rbl_esProveedor", "0"}, {"rbl_esTransportador", "0"}, {"rbl_esFabricante", "0"}, {"rbl_esEmpresaPropia", "1"}}
                FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), FORM_TERCERO & "imbGuardar", l_dic.ToDictionary(Function(p) FORM_TERCERO & p.Key, Function(p) p.Value))
            End Using
            Assert.Equal(1, CInt(ClienteSitio.f_obj_escalar("select count(*) from ter_tercero where esEmpresaPropia = 1 and tercero = @t", "@t", l_str_nombre)))
        End Sub

        ' El "+" de la ventana de búsqueda del cliente de la OT abre el tercero nuevo con nx; al guardarlo la ventana da el
        ' id a capturarNuevoID de la OT (la define un script que la OT carga) y cierra; la llamada que nombra envía lnk_nuevoDrp
        ' con el id en hdd_id y la búsqueda lo elige. Mono junta los bloques de script: cada uno termina en ';'.
        <Fact>
        Public Sub BusquedaOT_ClienteNuevoDelMas_QuedaElegido()
            Const OT As String = "/forms/doc/doc_documento_ot.aspx", BUS As String = "ctl00$cph_general$doc_documento_ot$bus_tercero_cliente$"
            Dim l_str_nombre As String = FormularioSitio.f_str_unico("Cliente ")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ot As String = l_obj.f_str_get(OT)
                Assert.Contains("function capturarNuevoID(", l_obj.f_str_scriptsPagina(l_str_ot))
                l_str_ot = FormularioSitio.f_str_enviar(l_obj, OT, l_str_ot, BARRA & "imbNuevo")
                Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?nc=ter_tercero" & Regex.Match(WebUtility.HtmlDecode(l_str_ot), "bus_tercero_cliente_imb_nuevo""[^>]*popup_ventanaNuevo\('ter_tercero','','','','([^']*)'\)").Groups(1).Value
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), FORM_TERCERO & "imbGuardar", New Dictionary(Of String, String) From {
                    {FORM_TERCERO & "txt_tercero", l_str_nombre}, {FORM_TERCERO & "txt_tercero_nit", l_str_nombre.Substring(8)}, {FORM_TERCERO & "rbl_esProspecto", "0"}})
                Dim l_str_id As String = CStr(ClienteSitio.f_obj_escalar("select id from ter_tercero where tercero = @t", "@t", l_str_nombre))
                Assert.Contains("window.opener.capturarNuevoID('" & l_str_id & "','s_busquedaAvanzada_" & BUS.Replace("$", "_").TrimEnd("_"c) & "()');window.close();", l_str_html)
                l_str_ot = FormularioSitio.f_str_enviar(l_obj, OT, l_str_ot, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", BUS & "lnk_nuevoDrp"}, {"__EVENTARGUMENT", ""}, {BUS & "hdd_id", l_str_id}})
                Assert.Matches("<option selected=""selected"" value=""" & l_str_id & """>[^<]*" & l_str_nombre & "<", l_str_ot)
            End Using
        End Sub

        ' Terceros: en la pestaña Contactos, los contactos marcados toman la dirección del tercero (pop_actualizarContactos
        ' lee el tercero porque la página es ter_tercero.aspx).
        <Fact>
        Public Sub Tercero_ActualizarContactos_LlevaLaDireccionDelTercero()
            Dim l_str_nombre As String = FormularioSitio.f_str_unico("Tercero ")
            ClienteSitio.f_obj_escalar("insert into ter_tercero (eid, uid, active, tercero, direccion, id_zona) values ('01', '', 1, @t, 'Calle del tercero', 0)", "@t", l_str_nombre)
            Dim l_str_id As String = CStr(ClienteSitio.f_obj_escalar("select id from ter_tercero where tercero = @t", "@t", l_str_nombre))
            ClienteSitio.f_obj_escalar("insert into ter_contacto (eid, uid, active, contacto, id_tercero, id_usuario, direccion) values ('01', '', 1, 'Contacto', @t, 0, 'Otra calle')", "@t", l_str_id)
            Dim l_str_ruta As String = TERCERO & "?id=" & l_str_id
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_obj_pestana As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_contactosTercero)&#39;")
                Assert.True(l_obj_pestana.Success, "sin la pestaña de contactos")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_obj_pestana.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_contactosTercero$btn_actuaCont",
                    New Dictionary(Of String, String) From {{"ctl00$cph_general$inc_contactosTercero$grv_contacto$ctl02$chk_actualizar", "on"}})
                Dim l_obj_popup As Match = Regex.Match(l_str_html, "name=""(ctl00\$cph_barraHerramientas\$popupInterno\$[^""]*\$)chk_dir""")
                Assert.True(l_obj_popup.Success, "sin la ventana de actualizar contactos")
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_obj_popup.Groups(1).Value & "btn_aceptar",
                    New Dictionary(Of String, String) From {{l_obj_popup.Groups(1).Value & "chk_dir", "on"}})

                Assert.Equal("Calle del tercero", CStr(ClienteSitio.f_obj_escalar("select direccion from ter_contacto where id_tercero = @t", "@t", l_str_id)))
            End Using
        End Sub

        ' Una dirección con "|" llega entera al contacto, y el teléfono es el del tercero (no un trozo de la dirección).
        <Fact>
        Public Sub Tercero_ActualizarContactos_DireccionConBarraYTelefono_LlevaAmbos()
            Dim l_str_nombre As String = FormularioSitio.f_str_unico("Tercero ")
            ClienteSitio.f_obj_escalar("insert into ter_tercero (eid, uid, active, tercero, direccion, telefono, id_zona) values ('01', '', 1, @t, 'Calle 5 | Local 2', '5551234', 0)", "@t", l_str_nombre)
            Dim l_str_id As String = CStr(ClienteSitio.f_obj_escalar("select id from ter_tercero where tercero = @t", "@t", l_str_nombre))
            ClienteSitio.f_obj_escalar("insert into ter_contacto (eid, uid, active, contacto, id_tercero, id_usuario, direccion, telefono) values ('01', '', 1, 'Contacto', @t, 0, 'Otra calle', '1')", "@t", l_str_id)
            Dim l_str_ruta As String = TERCERO & "?id=" & l_str_id
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_contactosTercero)&#39;").Groups(1).Value}, {"__EVENTARGUMENT", ""}})
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_contactosTercero$btn_actuaCont",
                    New Dictionary(Of String, String) From {{"ctl00$cph_general$inc_contactosTercero$grv_contacto$ctl02$chk_actualizar", "on"}})
                Dim l_str_popup As String = Regex.Match(l_str_html, "name=""(ctl00\$cph_barraHerramientas\$popupInterno\$[^""]*\$)chk_dir""").Groups(1).Value
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_str_popup & "btn_aceptar",
                    New Dictionary(Of String, String) From {{l_str_popup & "chk_dir", "on"}, {l_str_popup & "chk_tel", "on"}})

                Assert.Equal("Calle 5 | Local 2", CStr(ClienteSitio.f_obj_escalar("select direccion from ter_contacto where id_tercero = @t", "@t", l_str_id)))
                Assert.Equal("5551234", CStr(ClienteSitio.f_obj_escalar("select telefono from ter_contacto where id_tercero = @t", "@t", l_str_id)))
            End Using
        End Sub

        ''' <summary>Páginas genéricas de tablas que abren aquí con cualquier dato.</summary>
        ' Fuera: equ_campana, equ_falla, gas_gasto, gen_bodega y ter_sucursal abren en una base nueva pero no con las filas incompletas que
        ' crean otras pruebas (DBNull a String/Integer o referencia nula al llenar la grilla o la forma); dis_evento, dis_obra,
        ' equ_alquiler, equ_equipo y gen_diaFestivo (no hay controles/formsV/gen_diaFestivo.ascx) no abren.
        Public Shared ReadOnly Property PaginasTabla As IEnumerable(Of Object())
            Get
                Return New List(Of Object()) From {
                    New Object() {"/forms/cat/cat_atributo.aspx"},
                    New Object() {"/forms/cat/cat_catalogo_actividad.aspx"},
                    New Object() {"/forms/cat/cat_catalogo_equipo.aspx"},
                    New Object() {"/forms/cat/cat_catalogo_otro.aspx"},
                    New Object() {"/forms/cat/cat_catalogo_producto.aspx"},
                    New Object() {"/forms/cat/cat_catalogo_repuesto.aspx"},
                    New Object() {"/forms/cat/cat_catalogo_tempario.aspx"},
                    New Object() {"/forms/cat/cat_dimension.aspx"},
                    New Object() {"/forms/cat/cat_listaPrecio.aspx"},
                    New Object() {"/forms/cat/cat_marca.aspx"},
                    New Object() {"/forms/cat/cat_pruebaCheckList.aspx"},
                    New Object() {"/forms/cat/cat_reemplazo.aspx"},
                    New Object() {"/forms/cat/cat_sistema.aspx"},
                    New Object() {"/forms/cat/cat_subtipoCatalogo.aspx"},
                    New Object() {"/forms/cat/cat_tarifa.aspx"},
                    New Object() {"/forms/cat/cat_tipoCatalogo.aspx"},
                    New Object() {"/forms/cnt/cnt_contrato.aspx"},
                    New Object() {"/forms/cnt/cnt_periodoContrato.aspx"},
                    New Object() {"/forms/cnt/cnt_tipoContrato.aspx"},
                    New Object() {"/forms/com/com_comision.aspx"},
                    New Object() {"/forms/dis/dis_estadoEvento.aspx"},
                    New Object() {"/forms/dis/dis_motivoEvento.aspx"},
                    New Object() {"/forms/doc/doc_centroCosto.aspx"},
                    New Object() {"/forms/doc/doc_condicion.aspx"},
                    New Object() {"/forms/doc/doc_evaluacion.aspx"},
                    New Object() {"/forms/doc/doc_flujoDocumento.aspx"},
                    New Object() {"/forms/doc/doc_formaPago.aspx"},
                    New Object() {"/forms/doc/doc_incoterm.aspx"},
                    New Object() {"/forms/doc/doc_medioSolicitud.aspx"},
                    New Object() {"/forms/doc/doc_opcion.aspx"},
                    New Object() {"/forms/doc/doc_opcionCondicion.aspx"},
                    New Object() {"/forms/doc/doc_tipoPendiente.aspx"},
                    New Object() {"/forms/equ/equ_estadoEquipo.aspx"},
                    New Object() {"/forms/equ/equ_prestamo.aspx"},
                    New Object() {"/forms/gen/gen_accesosSamm.aspx"},
                    New Object() {"/forms/gen/gen_envioCorreo.aspx"},
                    New Object() {"/forms/gen/gen_familia.aspx"},
                    New Object() {"/forms/gen/gen_impuesto.aspx"},
                    New Object() {"/forms/gen/gen_moneda.aspx"},
                    New Object() {"/forms/gen/gen_tipoArchivo.aspx"},
                    New Object() {"/forms/gen/gen_tipoServicio.aspx"},
                    New Object() {"/forms/gen/gen_unidad.aspx"},
                    New Object() {"/forms/gen/gen_zona.aspx"},
                    New Object() {"/forms/gui/gui_ayuda.aspx"},
                    New Object() {"/forms/gui/gui_bloqueHome.aspx"},
                    New Object() {"/forms/gui/gui_campoTexto.aspx"},
                    New Object() {"/forms/gui/gui_detalleBloqueHome.aspx"},
                    New Object() {"/forms/gui/gui_textoDefecto.aspx"},
                    New Object() {"/forms/lic/lic_licencia.aspx"},
                    New Object() {"/forms/lic/lic_parametro.aspx"},
                    New Object() {"/forms/ort/ort_departamentoSolicitud.aspx"},
                    New Object() {"/forms/ort/ort_motivoCancelacion.aspx"},
                    New Object() {"/forms/rep/rep_campoReporte.aspx"},
                    New Object() {"/forms/rep/rep_categoria.aspx"},
                    New Object() {"/forms/rep/rep_opcionReporte.aspx"},
                    New Object() {"/forms/rep/rep_reporte.aspx"},
                    New Object() {"/forms/seg/seg_cargo.aspx"},
                    New Object() {"/forms/seg/seg_grupo.aspx"},
                    New Object() {"/forms/seg/seg_perfil.aspx"},
                    New Object() {"/forms/seg/seg_usuario.aspx"},
                    New Object() {"/forms/tax/tax_nivelTax.aspx"},
                    New Object() {"/forms/ter/ter_cargoContacto.aspx"},
                    New Object() {"/forms/ter/ter_contacto.aspx"},
                    New Object() {"/forms/ter/ter_estadoTercero.aspx"},
                    New Object() {"/forms/ter/ter_naturalezaTercero.aspx"},
                    New Object() {"/forms/ter/ter_sector.aspx"}
                }
            End Get
        End Property

        ' Cada página de tabla abre con su barra (nuevo), la forma de su tabla y el estado del formulario.
        <Theory>
        <MemberData(NameOf(PaginasTabla))>
        Public Sub PaginaTabla_Abre_ConBarraYFormularioDeSuTabla(ByVal p_str_ruta As String)
            ' las competencias (usuarios) hacen una columna por tipo de servicio: que haya uno
            ClienteSitio.f_obj_escalar("insert into gen_tipoServicio (eid, active, tipoServicio, tipoServicio_codigo) select '01', 1, 'Preventivo', 'PRE' from dual where not exists (select 1 from gen_tipoServicio where active = 1)", "@x", "")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_tabla As String = p_str_ruta.Substring(p_str_ruta.LastIndexOf("/"c) + 1).Replace(".aspx", "")

                Dim l_str_html As String = l_obj.f_str_get(p_str_ruta)

                Assert.Equal(p_str_ruta, l_obj.f_str_rutaFinal())
                Assert.Contains("name=""ctl00$cph_barraHerramientas$imbNuevo""", l_str_html)
                Assert.Contains("id=""ctl00_cph_general_" & l_str_tabla & "_", l_str_html)
                Assert.NotEqual("", FormularioSitio.f_str_estadoFormulario(l_str_html))
            End Using
        End Sub

        ' Con una consulta (qry) con una barra, la barra de la página sigue los permisos de su tabla.
        <Fact>
        Public Sub TablaMarca_ConsultaConBarra_LaBarraSigueLosPermisosDeSuTabla()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(MARCA & "?qry=" & Uri.EscapeDataString("marca <> 'a/b'").Replace("%2F", "/"))

                Assert.Equal(MARCA, l_obj.f_str_rutaFinal())
                Assert.DoesNotMatch("<input[^>]*name=""" & Regex.Escape(BARRA & "imbNuevo") & """[^>]*aspNetDisabled", l_str_html)
            End Using
        End Sub

        ' Con una barra en la consulta (qry), la página toma su tabla, sus permisos y su ayuda de su propio nombre, y
        ' el botón de imprimir abre la ventana de su tabla.
        <Theory>
        <InlineData("/forms/gen/gen_tipoServicio.aspx")>
        <InlineData("/forms/gui/gui_bloqueHome.aspx")>
        <InlineData("/forms/gui/gui_campoTexto.aspx")>
        <InlineData("/forms/ort/ort_departamentoSolicitud.aspx")>
        <InlineData("/forms/ort/ort_motivoCancelacion.aspx")>
        <InlineData("/forms/rep/rep_campoReporte.aspx")>
        <InlineData("/forms/rep/rep_categoria.aspx")>
        <InlineData("/forms/rep/rep_opcionReporte.aspx")>
        <InlineData("/forms/rep/rep_reporte.aspx")>
        <InlineData("/forms/seg/seg_cargo.aspx")>
        <InlineData("/forms/seg/seg_grupo.aspx")>
        <InlineData("/forms/seg/seg_perfil.aspx")>
        <InlineData("/forms/ter/ter_cargoContacto.aspx")>
        <InlineData("/forms/ter/ter_estadoTercero.aspx")>
        <InlineData("/forms/ter/ter_naturalezaTercero.aspx")>
        <InlineData("/forms/ter/ter_sucursal.aspx")>
        <InlineData("/forms/doc/doc_documento_alquiler.aspx")>
        <InlineData("/forms/doc/doc_centroCosto.aspx")>
        <InlineData("/forms/doc/doc_condicion.aspx")>
        <InlineData("/forms/doc/doc_documento_cotizacion.aspx")>
        <InlineData("/forms/doc/doc_documento_entrada.aspx")>
        <InlineData("/forms/doc/doc_documento_ordenCompra.aspx")>
        <InlineData("/forms/doc/doc_documento_requisicion.aspx")>
        <InlineData("/forms/doc/doc_documento_traslado.aspx")>
        <InlineData("/forms/doc/doc_evaluacion.aspx")>
        <InlineData("/forms/doc/doc_incoterm.aspx")>
        <InlineData("/forms/doc/doc_medioSolicitud.aspx")>
        <InlineData("/forms/doc/doc_opcion.aspx")>
        <InlineData("/forms/doc/doc_opcionCondicion.aspx")>
        <InlineData("/forms/doc/doc_tipoPendiente.aspx")>
        <InlineData("/forms/dis/dis_estadoEvento.aspx")>
        <InlineData("/forms/dis/dis_evento.aspx")>
        <InlineData("/forms/dis/dis_obra.aspx")>
        <InlineData("/forms/doc/doc_formaPago.aspx")>
        <InlineData("/forms/equ/equ_equipo.aspx")>
        <InlineData("/forms/equ/equ_estadoEquipo.aspx")>
        <InlineData("/forms/equ/equ_prestamo.aspx")>
        <InlineData("/forms/gen/gen_accesosSamm.aspx")>
        <InlineData("/forms/gen/gen_envioCorreo.aspx")>
        <InlineData("/forms/gen/gen_impuesto.aspx")>
        <InlineData("/forms/gen/gen_moneda.aspx")>
        <InlineData("/forms/gen/gen_unidad.aspx")>
        <InlineData("/forms/gen/gen_zona.aspx")>
        <InlineData("/forms/gui/gui_ayuda.aspx")>
        <InlineData("/forms/gui/gui_textoDefecto.aspx")>
        <InlineData("/forms/lic/lic_licencia.aspx")>
        <InlineData("/forms/lic/lic_parametro.aspx")>
        <InlineData("/forms/dis/dis_motivoEvento.aspx")>
        Public Sub PaginaTabla_ConsultaConBarra_AbreConSuTablaYSuAyuda(ByVal p_str_ruta As String)
            Dim l_str_pagina As String = p_str_ruta.Substring(p_str_ruta.LastIndexOf("/"c) + 1)
            Dim l_str_tabla As String = l_str_pagina.Replace(".aspx", "")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = WebUtility.HtmlDecode(l_obj.f_str_get(p_str_ruta & "?qry=" & Uri.EscapeDataString("id <> 'a/b'").Replace("%2F", "/")))

                Assert.Equal(p_str_ruta, l_obj.f_str_rutaFinal())
                Assert.Contains("id=""ctl00_cph_general_" & l_str_tabla & "_", l_str_html)
                Assert.DoesNotMatch("ayuda\.aspx\?frm=(?!" & Regex.Escape(l_str_pagina) & " )", l_str_html)
                Assert.Contains("popup_ventanaNuevo('" & l_str_tabla & "','imp'", l_str_html)
            End Using
        End Sub

        ' Un perfil con la pantalla de categorías pero sin su comando crear no ve guardar al abrirla para crear (nuevo=1).
        <Fact>
        Public Sub Categoria_SinPermisoDeCrear_NoPuedeGuardarUnaNueva()
            Dim l_int_perfil As Integer = acceso.f_int_crearPerfil(acceso.f_str_nombre("pc"), {1, 21, 219, 1083})
            Dim l_str_usuario As String = acceso.f_str_nombre("uc")
            acceso.f_int_crearUsuario(l_str_usuario, "Clave.17", Nothing, l_int_perfil)
            Using l_obj As New ClienteSitio()
                acceso.s_entrar(l_obj, l_str_usuario, "Clave.17")
                Dim l_str_html As String = l_obj.f_str_get("/forms/rep/rep_categoria.aspx?nuevo=1")

                Assert.Equal("/forms/rep/rep_categoria.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains("id=""ctl00_cph_general_rep_categoria_", l_str_html)
                Assert.DoesNotContain("ctl00_cph_general_rep_categoria_imbGuardar", l_str_html)
            End Using
        End Sub

    End Class

End Namespace
