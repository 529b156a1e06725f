Imports System.Data.Common
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas.maestros

    ''' <summary>
    ''' Configuración y administración (D) por el sitio en marcha: parámetros generales, festivos, consecutivos,
    ''' permisos de perfil, llaves de licencia, consola de consultas, auditoría y registro de envíos.
    ''' </summary>
    Public Class PruebasConfiguracion

        Private Const GENERAL As String = "ctl00$cph_general$"

        ''' <summary>Ejecuta SQL parametrizado (pares nombre, valor) sobre samm2008 y devuelve el escalar.</summary>
        Private Shared Function f_obj_sql(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Dim l_obj_comando As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
            For l_int_i As Integer = 0 To p_objV_pares.Length - 2 Step 2
                l_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV_pares(l_int_i)), DbType.String, CStr(p_objV_pares(l_int_i + 1)))
            Next
            Return l_obj_bd.ExecuteScalar(l_obj_comando)
        End Function

        ' La pestaña "otros" de los parámetros generales guarda su valor en gen_config.
        <Fact>
        Public Sub Parametros_PestanaOtros_GuardaElValorEnGenConfig()
            ' La página lee la descripción de cada parámetro de la empresa como texto: las filas que otras pruebas
            ' insertan sin descripción (NULL) la harían fallar al abrir (gen_config.descripcion).
            f_obj_sql("update gen_config set descripcion = '' where eid = '01' and descripcion is null")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/gen/maestros.aspx"
                Dim l_str_valor As String = CStr(New Random().Next(100, 99999))

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal(l_str_ruta, l_obj.f_str_rutaFinal())
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "",
                    New Dictionary(Of String, String) From {{"__EVENTTARGET", GENERAL & "Tabs$lnk_otros"}, {"__EVENTARGUMENT", ""}})
                Assert.NotNull(FormularioSitio.f_str_valorCampo(l_str_html, "$txt_tiempoejecucion"))
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "btn_guardarOtros",
                    New Dictionary(Of String, String) From {{GENERAL & "txt_tiempoejecucion", l_str_valor}})

                Assert.Equal(l_str_ruta, l_obj.f_str_rutaFinal())
                Assert.Equal(l_str_valor, CStr(f_obj_sql("select valor from gen_config where eid = '01' and modulo = 'otros' and config = 'tiempoejecucion'")))
            End Using
        End Sub

        ''' <summary>Abre la pestaña de /forms/gen/maestros.aspx, la guarda con los campos dados y devuelve el valor que queda en gen_config (modulo, config).</summary>
        Private Shared Function f_str_guardarPestana(ByVal p_str_pestana As String, ByVal p_str_boton As String, ByVal p_dic_campos As Dictionary(Of String, String), ByVal p_str_modulo As String, ByVal p_str_config As String) As String
            f_obj_sql("update gen_config set descripcion = '' where eid = '01' and descripcion is null")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/gen/maestros.aspx"
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), "",
                    New Dictionary(Of String, String) From {{"__EVENTTARGET", GENERAL & "Tabs$" & p_str_pestana}, {"__EVENTARGUMENT", ""}})
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & p_str_boton, p_dic_campos)
                Return CStr(f_obj_sql("select valor from gen_config where eid = '01' and modulo = @m and config = @c", "@m", p_str_modulo, "@c", p_str_config))
            End Using
        End Function

        ' La pestaña de documentos abre y guarda los hilos de conversación bajo el nombre que leen las páginas de documentos.
        <Fact>
        Public Sub Parametros_PestanaDocumentos_GuardaLosHilosQueLeenLosDocumentos()
            Try
                Assert.Equal("False", f_str_guardarPestana("lnk_doc", "btn_guardarDocumentos",
                    New Dictionary(Of String, String) From {{GENERAL & "rbl_hilosConversacion", "False"}}, "documentos", "UsarHilosConversacion"))
            Finally
                f_obj_sql("update gen_config set valor = 'True' where eid = '01' and modulo = 'documentos' and config in ('UsarHilosConversacion', 'PermitirServicioProspecto')")
            End Try
        End Sub

        ' La pestaña de seguridad abre y guarda cada regla de la clave en su fila, también la que repite el valor de la
        ' anterior (exigeNumeros 1 tras exigeMayusculas 1). La pestaña lee los minutos de la licencia de _idae, que solo el
        ' servicio de licencias guarda (su sustituto rechaza): la prueba pone los dos, minutosConsumidos 0 y minutosDisponibles
        ' -1 (sin paquete de minutos), cifrados con la licencia del web.config de pruebas (vacía), y los quita al terminar.
        <Fact>
        Public Sub Parametros_PestanaSeguridad_AbreYGuardaLasReglasDeLaClave()
            f_obj_sql("insert into _idae (k, v, fechamodificacion) values ('036BA5729BCF1EE26FF882D1274C3D25AD1EACDD', '074C466F401BCEAE93FBEBFEB8AE1AAF82DCEC339570947A88099ADAE23C0F23', now())," &
                      " ('FEEC765958630F1E6EC9410A421EF0FEC80865A4', '8A6E5D61DF44CE307410F40ACAD71D93BFB7B1067962DB7A12DC764B35FE215E', now())")
            Try
                Assert.Equal("1", f_str_guardarPestana("lnk_seg", "btn_guardarSeguridad", New Dictionary(Of String, String) From {
                    {GENERAL & "rbl_claveExigeMayusculas", "1"}, {GENERAL & "rbl_claveExigeNumeros", "1"}, {GENERAL & "rbl_claveExigeSimbolos", "0"},
                    {GENERAL & "rbl_claveObligatorio", "0"}, {GENERAL & "drp_claveLongitudMinima", "8"}, {GENERAL & "drp_claveDiasExpiracion", "90"},
                    {GENERAL & "txt_minutosSesion", "45"}}, "seguridad", "exigeNumeros"))
                Assert.Equal("1|8|90|45", CStr(f_obj_sql("select concat_ws('|', max(case config when 'exigeMayusculas' then valor end), max(case config when 'LongitudMinima' then valor end)," &
                    " max(case config when 'DiasExpiracion' then valor end), max(case config when 'sesionTiempo' then valor end)) from gen_config where eid = '01' and modulo = 'seguridad'")))
            Finally
                f_obj_sql("update gen_config set valor = case config when 'LongitudMinima' then '5' when 'sesionTiempo' then '60' else '0' end" &
                          " where eid = '01' and modulo = 'seguridad' and config in ('exigeMayusculas', 'exigeNumeros', 'LongitudMinima', 'DiasExpiracion', 'sesionTiempo')")
                f_obj_sql("delete from _idae where k in ('036BA5729BCF1EE26FF882D1274C3D25AD1EACDD', 'FEEC765958630F1E6EC9410A421EF0FEC80865A4')")
            End Try
        End Sub

        ' La pestaña de órdenes de trabajo abre (sus listas tienen opciones) y guarda el costeo de gastos.
        <Fact>
        Public Sub Parametros_PestanaOTs_AbreYGuardaElCosteoDeGastos()
            Try
                Assert.Equal("1", f_str_guardarPestana("lnk_ort", "btn_guardarOTS",
                    New Dictionary(Of String, String) From {{GENERAL & "drp_costeogastos", "1"}}, "ots", "costeoGastos"))
            Finally
                f_obj_sql("update gen_config set valor = '0' where eid = '01' and modulo = 'ots' and config = 'costeoGastos'")
            End Try
        End Sub

        ' La pestaña de contratos guarda el bloqueo de los campos de la OT con contrato que lee la OT.
        <Fact>
        Public Sub Parametros_PestanaContratos_GuardaElBloqueoQueLeeLaOT()
            Try
                Assert.Equal("1", f_str_guardarPestana("lnk_con", "btn_guardarContrato",
                    New Dictionary(Of String, String) From {{GENERAL & "rbl_bloquarCamposOT", "1"}}, "con", "bloquearCamposOrdenServicio"))
            Finally
                f_obj_sql("update gen_config set valor = '0' where eid = '01' and modulo = 'con' and config = 'bloquearCamposOrdenServicio'")
            End Try
        End Sub

        ' La pestaña Sucursales, con un tercero agregado como empresa propia, lista sus dos sucursales con las casillas
        ' de alquiler, venta y soporte, y guarda las marcadas de cada una.
        <Fact>
        Public Sub Parametros_PestanaSucursales_GuardaLasMarcasDeDosSucursales()
            Dim l_str_tercero As String = FormularioSitio.f_str_unico("Propia ")
            f_obj_sql("insert into ter_tercero (eid, uid, active, tercero, id_zona) values ('01', '', 1, @t, 0)", "@t", l_str_tercero)
            Dim l_str_idTercero As String = CStr(f_obj_sql("select id from ter_tercero where tercero = @t", "@t", l_str_tercero))
            f_obj_sql("insert into ter_sucursal (eid, uid, active, sucursal, id_tercero, id_sucursal) values ('01', '', 1, concat(@t, ' A'), @i, 0), ('01', '', 1, concat(@t, ' B'), @i, 0)", "@t", l_str_tercero, "@i", l_str_idTercero)
            Const RUTA As String = "/forms/gen/maestros.aspx"
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, RUTA, l_obj.f_str_get(RUTA), "",
                    New Dictionary(Of String, String) From {{"__EVENTTARGET", GENERAL & "Tabs$lnk_suc"}, {"__EVENTARGUMENT", ""}})
                ' el tercero en su lista o, con muchos terceros, en la ventana de búsqueda por su nombre (un resultado queda elegido)
                Dim l_dic_tercero As New Dictionary(Of String, String) From {{GENERAL & "bus_terceros$drpListado", l_str_idTercero}}
                If Not l_str_html.Contains(GENERAL & "bus_terceros$drpListado") Then
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, GENERAL & "bus_terceros$imb_buscar", New Dictionary(Of String, String) From {{GENERAL & "bus_terceros$grd_buscar$ctl02$txt_buscar", l_str_tercero}})
                    l_dic_tercero.Clear()
                End If
                l_str_html = FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, GENERAL & "bti_agregar", l_dic_tercero)
                Assert.Equal(RUTA, l_obj.f_str_rutaFinal())
                ' A: alquiler y soporte; B: venta
                Dim l_dic As New Dictionary(Of String, String)
                For Each l_str_marca As String In {"A|chk_paraAlquiler", "A|chk_paraSoporte", "B|chk_paraVenta"}
                    Dim l_obj_m As Match = Regex.Match(l_str_html, "grd_sucursales_(ctl\d+)_lbl_sucursal"">" & l_str_tercero & " " & l_str_marca.Split("|"c)(0) & "<")
                    Assert.True(l_obj_m.Success, "sin la sucursal " & l_str_marca)
                    l_dic(GENERAL & "grd_sucursales$" & l_obj_m.Groups(1).Value & "$" & l_str_marca.Split("|"c)(1)) = "on"
                Next
                FormularioSitio.f_str_enviar(l_obj, RUTA, l_str_html, GENERAL & "btn_guardarSucursal", l_dic)
            End Using
            Assert.Equal("A 1 0 1|B 0 1 0", CStr(f_obj_sql("select group_concat(concat(right(sucursal, 1), ' ', ifnull(paraAlquiler, 0), ' ', ifnull(paraVenta, 0), ' ', ifnull(paraSoporte, 0)) order by sucursal separator '|')" &
                                                            " from ter_sucursal where id_tercero = @i", "@i", l_str_idTercero)))
        End Sub

        ''' <summary>La marca (span) del validador queda a la vista en la página que devuelve el envío (el servidor la valida como el navegador).</summary>
        Friend Shared Function f_bol_marcaVisible(ByVal p_str_html As String, ByVal p_str_validador As String) As Boolean
            Dim l_obj_m As Match = Regex.Match(p_str_html, "<span id=""[^""]*_" & p_str_validador & """([^>]*)>")
            Return l_obj_m.Success AndAlso Not l_obj_m.Groups(1).Value.Contains("display:none")
        End Function

        ' Cada validador de las pestañas de parámetros admite el valor que su campo significa (y se guarda) y marca uno
        ' errado; la pestaña Mobile guarda sin pedir sus formatos.
        <Fact>
        Public Sub Parametros_ValidadoresDeLasPestanas_AdmitenElValorDelCampoYMarcanElErrado()
            f_obj_sql("update gen_config set descripcion = '' where eid = '01' and descripcion is null")
            ' pestaña, botón, campo, validador, valor admitido, valor errado, módulo y parámetro de gen_config
            Dim l_strV_casos As String()() = {
                New String() {"lnk_ort", "btn_guardarOTS", "txt_recargoNocturno", "rgv_porcentaje1", "35", "150", "ots", "recargoNocturno"},
                New String() {"lnk_ort", "btn_guardarOTS", "txt_registrosEnCheckList", "validardorchecks", "15", "0", "ots", "registrosEnCheckList"},
                New String() {"lnk_doc", "btn_guardarDocumentos", "txt_porcentajeUtilidad", "rgv_porcentajeUtilidad", "12,5", "101", "documentos", "prf_cot_por_util"},
                New String() {"lnk_doc", "btn_guardarDocumentos", "txt_diasAlarmaCotizaciones", "rgv_diasAlarmaCotizaciones", "5", "400", "documentos", "prf_cot_dias_alrm_fech_lim"},
                New String() {"lnk_con", "btn_guardarContrato", "txt_diasAlarmaContratos", "rgv_diasAlarmaContratos", "30", "x", "con", "diasAlarmaContratos"},
                New String() {"lnk_otros", "btn_guardarOtros", "txt_registrosDrop", "rgv_registrosDrop", "25", "0", "otros", "cantidadRegistrosDrop"}}
            Dim l_dic_antes As New Dictionary(Of String, String)
            For Each l_strV In l_strV_casos
                l_dic_antes(l_strV(7)) = CStr(f_obj_sql("select valor from gen_config where eid = '01' and config = @c", "@c", l_strV(7)))
            Next
            Try
                Using l_obj As New ClienteSitio()
                    Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                    Dim l_str_ruta As String = "/forms/gen/maestros.aspx"
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    For Each l_strV In l_strV_casos
                        l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "",
                            New Dictionary(Of String, String) From {{"__EVENTTARGET", GENERAL & "Tabs$" & l_strV(0)}, {"__EVENTARGUMENT", ""}})
                        l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & l_strV(1), New Dictionary(Of String, String) From {{GENERAL & l_strV(2), l_strV(4)}})
                        Assert.False(f_bol_marcaVisible(l_str_html, l_strV(3)), l_strV(3) & " marca " & l_strV(4))
                        Assert.Equal(l_strV(4), CStr(f_obj_sql("select valor from gen_config where eid = '01' and modulo = @m and config = @c", "@m", l_strV(6), "@c", l_strV(7))))
                        l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & l_strV(1), New Dictionary(Of String, String) From {{GENERAL & l_strV(2), l_strV(5)}})
                        Assert.True(f_bol_marcaVisible(l_str_html, l_strV(3)), l_strV(3) & " no marca " & l_strV(5))
                    Next
                    f_obj_sql("delete from gen_config where eid = '01' and modulo = 'mobile'")
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "",
                        New Dictionary(Of String, String) From {{"__EVENTTARGET", GENERAL & "Tabs$lnk_mob"}, {"__EVENTARGUMENT", ""}})
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "btn_guardarMobile")
                    Assert.False(f_bol_marcaVisible(l_str_html, "bus_formatoSol_rfvListado") OrElse f_bol_marcaVisible(l_str_html, "bus_formatoOt_rfvListado"))
                    Assert.NotNull(f_obj_sql("select valor from gen_config where eid = '01' and modulo = 'mobile' and config = 'formatoOT'"))
                End Using
            Finally
                For Each l_par In l_dic_antes
                    f_obj_sql("update gen_config set valor = @v where eid = '01' and config = @c", "@v", l_par.Value, "@c", l_par.Key)
                Next
            End Try
        End Sub

        ' Las listas de cada pestaña de los parámetros (Sí/No, decimales, vistas del contrato, formatos del móvil) guardan
        ' lo elegido, "1"/"0" en las de Sí/No, y la pestaña lo vuelve a mostrar. La de "otros" pide además sus campos obligatorios.
        <Fact>
        Public Sub Parametros_ListasDeLasPestanas_GuardanYVuelvenAMostrarLoElegido()
            Dim l_str_formato As String = CStr(f_obj_sql("select min(id) from rep_reporte where active = 1 and eid = '01'"))
            ' pestaña, botón, campos elegidos; módulo, parámetro y valor que queda en gen_config
            Dim l_strV_casos As String()() = {
                New String() {"lnk_gen", "btn_guardarGeneral", "rbl_mapeoMimeRegistro=1&drp_decimalesPrecio=3&drp_decimalesFloat=1", "general", "textoMapearMime", "1"},
                New String() {"lnk_cat", "btn_guardarCatalogo", "rbl_manejaAlmacen=1", "catalogo", "prf_maneja_almacen", "1"},
                New String() {"lnk_con", "btn_guardarContrato", "rbl_equipomascontrato=1&chl_opcioncontrato$2=3", "con", "contratoVista", "3"},
                New String() {"lnk_otros", "btn_guardarOtros", "rbl_correoCertificado=1&txt_rendirViewState=5&txt_correoServidor=smtp.prueba.co&txt_correoRemitente=samm@prueba.co", "otros", "correoCertificado", "1"},
                New String() {"lnk_mob", "btn_guardarMobile", "rad_recordarComentarios=1&rad_recordarRecomendaciones=0&bus_formatoSol$drpListado=" & l_str_formato, "mobile", "kionAndroidRecomendaciones", "0"},
                New String() {"lnk_alquiler", "btn_alquiler", "rbl_reservarequalq=1&rbl_efectuarAlquiler=1&rbl_detalleliquidaicon=0", "alq", "efectuarAlquiler", "1"}}
            Dim l_str_modulos As String = "'general', 'catalogo', 'con', 'otros', 'mobile', 'alq'"
            f_obj_sql("drop table if exists prueba_genConfig39")
            f_obj_sql("create table prueba_genConfig39 as select id, valor from gen_config where eid = '01' and modulo in (" & l_str_modulos & ")")
            Try
                For Each l_strV In l_strV_casos
                    Dim l_dic As New Dictionary(Of String, String)
                    For Each l_str_par As String In l_strV(2).Split("&"c)
                        l_dic(GENERAL & l_str_par.Split("="c)(0)) = l_str_par.Split("="c)(1)
                    Next
                    Assert.Equal(l_strV(5), f_str_guardarPestana(l_strV(0), l_strV(1), l_dic, l_strV(3), l_strV(4)))
                    Using l_obj As New ClienteSitio()
                        Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                        Dim l_dic_pestana As Dictionary(Of String, String) = FormularioSitio.f_dic_campos(FormularioSitio.f_str_enviar(l_obj, "/forms/gen/maestros.aspx", l_obj.f_str_get("/forms/gen/maestros.aspx"), "",
                            New Dictionary(Of String, String) From {{"__EVENTTARGET", GENERAL & "Tabs$" & l_strV(0)}, {"__EVENTARGUMENT", ""}}))
                        For Each l_par In l_dic
                            Assert.True(l_dic_pestana.ContainsKey(l_par.Key) AndAlso l_dic_pestana(l_par.Key) = l_par.Value, l_par.Key & " no vuelve con " & l_par.Value)
                        Next
                    End Using
                Next
            Finally
                ' las demás pruebas leen los parámetros de la semilla: vuelven los valores y se quitan las filas nuevas
                f_obj_sql("update gen_config g inner join prueba_genConfig39 c on c.id = g.id set g.valor = c.valor")
                f_obj_sql("delete from gen_config where eid = '01' and modulo in (" & l_str_modulos & ") and id not in (select id from prueba_genConfig39)")
                f_obj_sql("drop table prueba_genConfig39")
            End Try
        End Sub

        ' Los campos de la OT que la pestaña de parámetros deja sin marcar no se ofrecen en el editor de columnas de la OT.
        <Fact>
        Public Sub Parametros_CamposOT_ElEditorDeColumnasDeLaOTQuitaLosNoMarcados()
            f_obj_sql("delete from gen_config where eid = '01' and modulo = 'param'")
            Try
                ' sin parámetros la pestaña marca todos los campos: se desmarca el teléfono (6)
                Assert.Equal("0,1,2,3,4,5,7,8,9,10,11,12,13,14,15,16,17,18,19", f_str_guardarPestana("lnk_param", "btn_guardarParametros",
                    New Dictionary(Of String, String) From {{GENERAL & "chb_camposOT$6", ""}}, "param", "CamposOT"))
                Using l_obj As New ClienteSitio()
                    Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                    Dim l_str_html As String = l_obj.f_str_get("/forms/general/formNuevo.aspx?t=col&nc=doc_documento_ot")
                    Assert.Contains(">enTaller<", l_str_html)
                    Assert.DoesNotContain(">telefono<", l_str_html)
                End Using
            Finally
                f_obj_sql("delete from gen_config where eid = '01' and modulo = 'param'")
            End Try
        End Sub

        ' Elegir un día del calendario y aceptar el motivo crea el festivo.
        <Fact>
        Public Sub Festivos_ElegirDiaYAceptarMotivo_CreaElFestivo()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/gen/diaFestivo.aspx"
                Dim l_str_motivo As String = FormularioSitio.f_str_unico("Festivo ")
                ' Un año lejano (el calendario avanza de a un año) para no tocar los días hábiles de otras pruebas.
                Dim l_int_anios As Integer = 6
                Dim l_dat_dia As Date = New Date(Date.Today.Year + l_int_anios, 3, 1).AddDays(New Random().Next(0, 28))

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                For l_int_i As Integer = 1 To l_int_anios
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "imbSiguiente")
                Next
                ' Día del calendario de marzo: su argumento es el número de días desde el 1/1/2000.
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", GENERAL & "cld_marzo"}, {"__EVENTARGUMENT", CStr((l_dat_dia - New Date(2000, 1, 1)).Days)}})
                Dim l_str_popup As String = GENERAL & "pop_motivoFestivo$gen/pop_motivoFestivo.ascx$"
                Assert.NotNull(FormularioSitio.f_str_valorCampo(l_str_html, "pop_motivoFestivo.ascx$txt_motivoFestivo"))
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_str_popup & "bti_aceptar",
                    New Dictionary(Of String, String) From {{l_str_popup & "txt_motivoFestivo", l_str_motivo}})

                Dim l_obj_fecha As Object = f_obj_sql("select fecha_ff from gen_diaFestivo where active = 1 and diaFestivo = @m", "@m", l_str_motivo)
                Assert.NotNull(l_obj_fecha)
                Assert.Equal(l_dat_dia, CDate(l_obj_fecha).Date)
            End Using
        End Sub

        ' Importar los festivos de una plantilla (nombre con punto, fecha día/mes, línea en blanco) los crea una vez,
        ' aunque se importe dos veces.
        <Fact>
        Public Sub Festivos_ImportarPlantilla_CreaCadaFestivoUnaVez()
            Dim l_str_plantilla As String = FormularioSitio.f_str_unico("Festivos.")
            Dim l_str_motivo As String = FormularioSitio.f_str_unico("Festivo ")
            Dim l_dat_dia As New Date(Date.Today.Year + 7, 3, 24)
            Dim l_str_archivo As String = IO.Path.Combine(acceso.AyudaAcceso.f_str_carpetaSitio(), "plantillas", "festivos", l_str_plantilla & ".hol")
            IO.File.WriteAllText(l_str_archivo, l_str_motivo & ", " & l_dat_dia.ToString("dd/MM/yyyy") & vbCrLf & vbCrLf)
            Try
                Using l_obj As New ClienteSitio()
                    Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                    Dim l_str_ruta As String = "/forms/gen/diaFestivo.aspx"
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    Assert.Contains(">" & l_str_plantilla & "<", l_str_html)
                    For l_int_i As Integer = 1 To 2
                        l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "btn_guardar",
                            New Dictionary(Of String, String) From {{GENERAL & "drp_paises", l_str_plantilla}})
                        Assert.Equal(l_str_ruta, l_obj.f_str_rutaFinal())
                    Next
                End Using
                Assert.Equal(1, CInt(f_obj_sql("select count(*) from gen_diaFestivo where active = 1 and diaFestivo = @m", "@m", l_str_motivo)))
                Assert.Equal(l_dat_dia, CDate(f_obj_sql("select fecha_ff from gen_diaFestivo where diaFestivo = @m", "@m", l_str_motivo)).Date)
            Finally
                IO.File.Delete(l_str_archivo)
            End Try
        End Sub

        ''' <summary>Nombre del campo txt_consecutivo de la fila de consecutivos.aspx del subtipo dado.</summary>
        Private Shared Function f_str_campoConsecutivo(ByVal p_str_html As String, ByVal p_str_subtipo As String) As String
            Dim l_obj_m As Match = Regex.Match(p_str_html, "name=""([^""]*\$txt_consecutivo)""(?:(?!\$txt_consecutivo).)*?>" & Regex.Escape(p_str_subtipo) & "<", RegexOptions.Singleline)
            Return If(l_obj_m.Success, l_obj_m.Groups(1).Value, Nothing)
        End Function

        ' El consecutivo de un subtipo se guarda; uno menor que el de otro subtipo del mismo tipo y prefijo se rechaza.
        <Fact>
        Public Sub Consecutivos_CambiarConsecutivo_GuardaYRechazaUnoMenor()
            Dim l_str_marca As String = FormularioSitio.f_str_unico("")
            f_obj_sql("insert into doc_tipoDocumento (eid, uid, active, tipoDocumento) values ('01', '', 1, @t)", "@t", "Tipo " & l_str_marca)
            Dim l_str_tipo As String = CStr(f_obj_sql("select id from doc_tipoDocumento where tipoDocumento = @t", "@t", "Tipo " & l_str_marca))
            For Each l_par In New Dictionary(Of String, String) From {{"A", "10"}, {"B", "50"}}
                f_obj_sql("insert into doc_subtipoDocumento (eid, uid, active, subtipoDocumento, prefijo, consecutivo, id_tipoDocumento) values ('01', '', 1, @s, @p, @c, @t)",
                          "@s", l_par.Key & l_str_marca, "@p", "P" & l_str_marca, "@c", l_par.Value, "@t", l_str_tipo)
            Next
            Dim l_str_sql As String = "select consecutivo from doc_subtipoDocumento where subtipoDocumento = @s"
            ' La página agrupa los subtipos por el nombre de su tipo y falla con un subtipo cuyo tipo no existe (otras pruebas
            ' crean subtipos con ids de tipo fijos; la semilla no trae doc_tipoDocumento): esos tipos se crean.
            f_obj_sql("insert into doc_tipoDocumento (id, eid, uid, active, tipoDocumento) select distinct s.id_tipoDocumento, '01', '', 1, concat('Tipo ', s.id_tipoDocumento)" &
                      " from doc_subtipoDocumento s where s.id_tipoDocumento > 0 and not exists (select 1 from doc_tipoDocumento t where t.id = s.id_tipoDocumento)")
            f_obj_sql("update doc_tipoDocumento set tipoDocumento = concat('Tipo ', id) where tipoDocumento is null")
            ' Al guardar convierte el consecutivo de cada fila a número: los subtipos sin consecutivo (NULL) de otras pruebas lo
            ' harían fallar; se les da 0.
            f_obj_sql("update doc_subtipoDocumento set consecutivo = 0 where consecutivo is null")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/doc/consecutivos.aspx"

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_str_campo As String = f_str_campoConsecutivo(l_str_html, "A" & l_str_marca)
                Assert.NotNull(l_str_campo)
                ' Menor que el 50 del subtipo B (mismo tipo y prefijo): se rechaza con el mensaje.
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "bti_aceptar", New Dictionary(Of String, String) From {{l_str_campo, "20"}})
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, "P" & l_str_marca & " - 20"))
                Assert.Equal(10, CInt(f_obj_sql(l_str_sql, "@s", "A" & l_str_marca)))
                ' Mayor que todos: se guarda.
                l_str_html = l_obj.f_str_get(l_str_ruta)
                l_str_campo = f_str_campoConsecutivo(l_str_html, "A" & l_str_marca)
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "bti_aceptar", New Dictionary(Of String, String) From {{l_str_campo, "60"}})

                Assert.Equal(60, CInt(f_obj_sql(l_str_sql, "@s", "A" & l_str_marca)))
                Assert.Equal(50, CInt(f_obj_sql(l_str_sql, "@s", "B" & l_str_marca)))
            End Using
        End Sub

        ' El editor de llaves de licencia pide la segunda clave; una clave equivocada no guarda nada.
        <Fact>
        Public Sub LlavesLicencia_SegundaClaveEquivocada_NoGuarda()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/sadmin/keys.aspx"
                Dim l_str_sql As String = "select concat(count(*), ':', coalesce(group_concat(concat(k, '=', v) order by k), '')) from _idae"
                Dim l_str_antes As String = CStr(f_obj_sql(l_str_sql))

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Equal(l_str_ruta, l_obj.f_str_rutaFinal())
                Dim l_obj_valor As Match = Regex.Match(l_str_html, "name=""([^""]*\$txtvalor)""")
                Assert.True(l_obj_valor.Success, "sin valores de llaves")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "btnGuardar",
                    New Dictionary(Of String, String) From {{l_obj_valor.Groups(1).Value, "valor-cambiado"}})
                Dim l_str_popup As String = GENERAL & "popupInterno$sadmin/pop_segundaClave.ascx$"
                Assert.NotNull(FormularioSitio.f_str_valorCampo(l_str_html, "pop_segundaClave.ascx$txt_clave"))
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_str_popup & "bti_aceptar",
                    New Dictionary(Of String, String) From {{l_str_popup & "txt_clave", "clave-equivocada"}})

                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, ClienteSitio.f_str_textoRecurso("res_mensajes", "contraseñaIncorrecta")))
                ' otra clave equivocada muestra el aviso una sola vez, no repetido tras el anterior
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_str_popup & "bti_aceptar",
                    New Dictionary(Of String, String) From {{l_str_popup & "txt_clave", "otra-equivocada"}})
                Dim l_str_aviso As String = ClienteSitio.f_str_textoRecurso("res_mensajes", "contraseñaIncorrecta")
                Assert.Equal(1, Regex.Matches(l_str_html, Regex.Escape(l_str_aviso) & "|" & Regex.Escape(WebUtility.HtmlEncode(l_str_aviso))).Count)
                Assert.Equal(l_str_antes, CStr(f_obj_sql(l_str_sql)))
            End Using
        End Sub

        ' La consola de consultas muestra el botón de ejecutar al perfil 1 (ejecutar usa SqlClient).
        <Fact>
        Public Sub ConsolaConsultas_Perfil1_MuestraEjecutar()
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Assert.Equal("1", CStr(f_obj_sql("select id_perfil from seg_usuario where usuario = 'admin'")))

                Dim l_str_html As String = l_obj.f_str_get("/forms/general/query.aspx")

                Assert.Equal("/forms/general/query.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains("name=""ctl00$cph_general$btnAceptar""", l_str_html)
                Assert.Contains("name=""ctl00$cph_general$txtComando""", l_str_html)
            End Using
        End Sub

        ' La auditoría en modo sesiones activas lista la sesión abierta; cerrar la de otro la deja fallida.
        <Fact>
        Public Sub Auditoria_SesionesActivas_ListaLaSesionPropia()
            Dim l_str_otra As String
            Using l_obj_otro As New ClienteSitio()
                l_str_otra = l_obj_otro.f_str_crearTicket().Split("|"c)(2).Trim()
            End Using
            Using l_obj As New ClienteSitio()
                Dim l_str_ticket As String = l_obj.f_str_crearTicket()
                Assert.StartsWith("ok|", l_str_ticket)
                Dim l_str_sesion As String = CStr(f_obj_sql("select sesion from seg_sesion where id = @id", "@id", l_str_ticket.Split("|"c)(2)))
                Dim l_str_ruta As String = "/forms/general/auditoria.aspx"

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.DoesNotContain(l_str_sesion, l_str_html)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {GENERAL & "rdb_tipoBusqueda", "0"}, {"__EVENTTARGET", GENERAL & "rdb_tipoBusqueda$0"}, {"__EVENTARGUMENT", ""}})
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "bti_aceptar",
                    New Dictionary(Of String, String) From {{GENERAL & "rdb_tipoBusqueda", "0"}})

                Assert.Equal(l_str_ruta, l_obj.f_str_rutaFinal())
                Assert.Contains("gri_sesionActiva", l_str_html)
                Assert.Contains(l_str_sesion, l_str_html)

                Dim l_str_fila As String = Regex.Match(l_str_html, "gri_sesionActiva_(ctl\d+)_lbl_id_sesion""[^>]*>" & l_str_otra & "<").Groups(1).Value
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "gri_sesionActiva$" & l_str_fila & "$bti_cerrarSesion",
                    New Dictionary(Of String, String) From {{GENERAL & "rdb_tipoBusqueda", "0"}})
            End Using
            Assert.Equal("Fallido", CStr(f_obj_sql("select sesion from seg_sesion where id = @id", "@id", l_str_otra)))
        End Sub

        ' El registro de envíos (interfaz nueva) toma sus filas del servicio registroEnvio.asmx.
        <Fact>
        Public Sub RegistroEnvios_ServicioDevuelveLaFilaDelRegistro()
            Dim l_str_correo As String = FormularioSitio.f_str_unico("falta") & "@prueba.local"
            f_obj_sql("insert into gen_registroEnvio (eid, uid, active, emailfaltante, estado) values ('01', '', 1, @c, 0)", "@c", l_str_correo)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                l_obj.f_str_get("/forms/gen/gen_registroEnvio.aspx")
                Assert.Equal("/forms/gen/gen_registroEnvio.aspx", l_obj.f_str_rutaFinal())

                Dim l_str_respuesta As String = l_obj.f_str_post("/servicios/registroEnvio/registroEnvio.asmx/consultarBaseDatos", "", New Dictionary(Of String, String) From {
                    {"p_str_filtro", "emailfaltante = '" & l_str_correo & "'"}, {"p_str_orden", ""}, {"p_str_campos", "id, emailfaltante"},
                    {"p_str_tabla", "gen_registroEnvio"}, {"p_int_pagina", "0"}, {"p_str_tablaCompleja", ""}})

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Contains("""emailfaltante"":""" & l_str_correo & """", l_str_respuesta)
            End Using
        End Sub

        ' El contacto dibuja su firma y da su clave de acceso: queda la firma y el código del contacto.
        <Fact>
        Public Sub Firma_ContactoGuardaFirmaYClave()
            Dim l_str_contacto As String = FormularioSitio.f_str_unico("Contacto ")
            f_obj_sql("insert into ter_contacto (eid, uid, active, contacto) values ('01', '', 1, @c)", "@c", l_str_contacto)
            Dim l_str_id As String = CStr(f_obj_sql("select id from ter_contacto where contacto = @c", "@c", l_str_contacto))
            ' Imagen PNG de un punto, como la envía el lienzo de la página.
            Dim l_str_imagen As String = "data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg=="
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/general/firma.aspx?con=" & l_str_id
                Dim l_str_firma As String = GENERAL & "Firma1$"

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                ' el lienzo donde se dibuja y el script que lo maneja y deja la imagen en hdd_image al guardar
                Assert.Matches("id=""ctl00_cph_general_Firma1_firmaEscrita""[^>]*>\s*<table[^>]*>\s*<tr><td><canvas class=""lienzoFirma""", l_str_html)
                Assert.Contains("function save(", l_obj.f_str_scriptsPagina(l_str_html))
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {l_str_firma & "hdd_image", l_str_imagen}, {l_str_firma & "txt_contraseña", "clave7"},
                    {l_str_firma & "txt_confirmarContraseña", "clave7"}, {l_str_firma & "imb_guardarCodigo", "Guardar"}})

                Assert.Equal(1, CInt(f_obj_sql("select count(*) from gen_firma where tabla = 'ter_contacto' and idobjeto = @id and length(archivobinario) > 0", "@id", l_str_id)))
                Assert.NotEqual("", CStr(f_obj_sql("select coalesce(codigoAcceso, '') from ter_contacto where id = @id", "@id", l_str_id)))
            End Using
        End Sub

        ' Firmar un reporte técnico con "enviar por correo" marcado guarda la firma, abre la ventana del correo del reporte
        ' (ort/pop_correoReporte) y el correo llega a los dos correos que se escriben en ella.
        <Fact>
        Public Sub Firma_ReporteConEnvioPorCorreo_LlegaALosCorreosEscritos()
            Dim l_str_codigo As String = FormularioSitio.f_str_unico("RT-")
            f_obj_sql("insert into ort_reporteTecnico (eid, uid, active, reporteTecnico, reporteTecnico_codigo) values ('01', '', 1, 'reporte prueba', @c)", "@c", l_str_codigo)
            Dim l_str_id As String = CStr(f_obj_sql("select id from ort_reporteTecnico where reporteTecnico_codigo = @c", "@c", l_str_codigo))
            f_obj_sql("insert into ort_programacion (eid, uid, active, id_usuario, desde_fh, duracion, id_tipoProgramacion, id_reporteTecnico) values ('01', '', 1, 1, now(), 1, 1, @r)", "@r", l_str_id)
            ' la regla de correo del reporte (código 5_) muestra la casilla de envío
            f_obj_sql("insert into gen_envioCorreo (eid, uid, active, envioCorreo, envioCorreo_codigo, estrategia, tabla) values ('01', '', 1, 'reporte firmado', @c, 0, 'ort_programacion')", "@c", "5_" & l_str_codigo)
            Dim l_obj_escucha As New TcpListener(IPAddress.Loopback, 0)
            l_obj_escucha.Start()
            Try
                For Each l_par In New Dictionary(Of String, String) From {{"correoServidor", "127.0.0.1"}, {"correoPuerto", CStr(CType(l_obj_escucha.LocalEndpoint, IPEndPoint).Port)}, {"correoRemitente", "samm@prueba.local"}}
                    f_obj_sql("update gen_config set valor = @v where eid = '01' and modulo = 'otros' and config = @c", "@c", l_par.Key, "@v", l_par.Value)
                Next
                Dim l_tsk_servidor As Task(Of String) = Task.Run(Function() f_str_atenderSmtp(l_obj_escucha))
                Using l_obj As New ClienteSitio()
                    Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                    Dim l_str_ruta As String = "/forms/general/firma.aspx?id=" & l_str_id & "&t=ort_reporteTecnico"
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                        {GENERAL & "Firma1$hdd_image", "data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg=="},
                        {GENERAL & "Firma1$chk_envioCorreo", "on"}, {GENERAL & "Firma1$bti_guardar", "Guardar"}})

                    Assert.Equal(1, CInt(f_obj_sql("select count(*) from gen_firma where tabla = 'ort_reporteTecnico' and idobjeto = @id", "@id", l_str_id)))
                    Const CORREO As String = GENERAL & "popup$ort/pop_correoReporte.ascx$"
                    Assert.Contains("name=""" & CORREO & "txt_correosAlternativos""", l_str_html)
                    Assert.Equal("", l_obj.f_str_funcionesSinDefinir(l_str_html, "ubicarPop", "cerrarPop"))
                    FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, CORREO & "bti_aceptar", New Dictionary(Of String, String) From {
                        {CORREO & "txt_correosAlternativos", "ana@prueba.local, luis@prueba.local"}})
                End Using

                Assert.True(l_tsk_servidor.Wait(15000), "el correo no llegó al servidor")
                Assert.Contains("RCPT TO:<ana@prueba.local>", l_tsk_servidor.Result)
                Assert.Contains("RCPT TO:<luis@prueba.local>", l_tsk_servidor.Result)
                Assert.Contains(l_str_codigo, l_tsk_servidor.Result)
            Finally
                l_obj_escucha.Stop()
                f_obj_sql("delete from gen_envioCorreo where envioCorreo_codigo = @c", "@c", "5_" & l_str_codigo)
                f_obj_sql("update gen_config set valor = case config when 'correoPuerto' then '25' else '' end where eid = '01' and modulo = 'otros' and config in ('correoServidor', 'correoPuerto', 'correoRemitente')")
            End Try
        End Sub

        ' Una cotización cuyo subtipo no tiene regla de correo (ningún estado al que pasar) se firma: guardar queda
        ' habilitado, sin el aviso de estado no permitido, y la firma dibujada se guarda.
        <Fact>
        Public Sub Firma_CotizacionSinReglaDeCorreo_SeFirma()
            Dim l_str_subtipo As String = CStr(f_obj_sql("insert into doc_subtipoDocumento (eid, uid, active, id_tipoDocumento, subtipoDocumento, prefijo) values ('01', '', 1, 4, @s, 'COT'); select last_insert_id()",
                                                         "@s", FormularioSitio.f_str_unico("Cotizacion ")))
            Dim l_str_id As String = CStr(f_obj_sql("insert into doc_documento (eid, uid, active, id_tipoDocumento, id_subtipoDocumento, id_estadoTipoDocumento, documento_numero, fecha_fh) values ('01', '', 1, 4, @s, 0, 1, now()); select last_insert_id()",
                                                    "@s", l_str_subtipo))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/general/firma.aspx?id=" & l_str_id & "&t=doc_documento_cotizacion"
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Matches("<input [^>]*name=""ctl00\$cph_general\$Firma1\$bti_guardar""", l_str_html)
                Assert.DoesNotMatch("<input [^>]*name=""ctl00\$cph_general\$Firma1\$bti_guardar""[^>]*disabled", l_str_html)
                Assert.DoesNotContain(ClienteSitio.f_str_textoRecurso("res_mensajes", "estadoNoPermitidoGuardar"), l_str_html)
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {GENERAL & "Firma1$hdd_image", "data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg=="},
                    {GENERAL & "Firma1$bti_guardar", "Guardar"}})
            End Using
            Assert.Equal(1, CInt(f_obj_sql("select count(*) from gen_firma where tabla = 'doc_documento_cotizacion' and idobjeto = @id", "@id", l_str_id)))
        End Sub

        ' El cargue de una página de ayuda (formNuevo t=ayu, desde la pantalla de ayudas) abre con la carpeta ayuda/es-CO.
        <Fact>
        Public Sub CargarAyuda_AbreElCargueDeLaPagina()
            Dim l_str_codigo As String = FormularioSitio.f_str_unico("ayuda")
            f_obj_sql("insert into gui_ayuda (eid, uid, active, ayuda, ayuda_codigo) values ('01', '', 1, @a, @a)", "@a", l_str_codigo)
            Dim l_str_id As String = CStr(f_obj_sql("select id from gui_ayuda where ayuda_codigo = @a", "@a", l_str_codigo))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())

                Dim l_str_html As String = l_obj.f_str_get("/forms/general/formNuevo.aspx?t=ayu&id=" & l_str_id & "&na=" & l_str_codigo)

                Assert.Equal("/forms/general/formNuevo.aspx", l_obj.f_str_rutaFinal())
                Assert.Matches("<input[^>]*type=""file""[^>]*fulNuevoArchivo", l_str_html)
            End Using
        End Sub

        ' Servidor SMTP mínimo en 127.0.0.1 (como en PruebasCorreo): atiende una conversación y devuelve lo recibido.
        Private Shared Function f_str_atenderSmtp(ByVal p_obj_escucha As TcpListener) As String
            Dim l_obj_recibido As New Text.StringBuilder
            Using l_obj_cliente As TcpClient = p_obj_escucha.AcceptTcpClient()
                Dim l_obj_flujo As NetworkStream = l_obj_cliente.GetStream()
                Dim l_obj_lector As New IO.StreamReader(l_obj_flujo, Text.Encoding.ASCII)
                Dim l_obj_escritor As New IO.StreamWriter(l_obj_flujo, Text.Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                l_obj_escritor.WriteLine("220 prueba")
                Dim l_bol_datos As Boolean = False
                Do
                    Dim l_str_linea As String = l_obj_lector.ReadLine()
                    If l_str_linea Is Nothing Then Exit Do
                    l_obj_recibido.AppendLine(l_str_linea)
                    If l_bol_datos Then
                        If l_str_linea = "." Then
                            l_bol_datos = False
                            l_obj_escritor.WriteLine("250 recibido")
                        End If
                    ElseIf l_str_linea.StartsWith("EHLO", StringComparison.OrdinalIgnoreCase) OrElse l_str_linea.StartsWith("HELO", StringComparison.OrdinalIgnoreCase) Then
                        l_obj_escritor.WriteLine("250 prueba")
                    ElseIf l_str_linea.StartsWith("DATA", StringComparison.OrdinalIgnoreCase) Then
                        l_bol_datos = True
                        l_obj_escritor.WriteLine("354 enviar")
                    ElseIf l_str_linea.StartsWith("QUIT", StringComparison.OrdinalIgnoreCase) Then
                        l_obj_escritor.WriteLine("221 fin")
                        Exit Do
                    Else
                        l_obj_escritor.WriteLine("250 ok")
                    End If
                Loop
            End Using
            Return l_obj_recibido.ToString()
        End Function

        ' Redactar y enviar un correo llega al servidor SMTP de la empresa (gen_config de la empresa 01).
        <Fact>
        Public Sub EnviarCorreo_LlegaAlServidorConfigurado()
            Dim l_obj_escucha As New TcpListener(IPAddress.Loopback, 0)
            l_obj_escucha.Start()
            Dim l_str_marca As String = FormularioSitio.f_str_unico("")
            Try
                Dim l_int_puerto As Integer = CType(l_obj_escucha.LocalEndpoint, IPEndPoint).Port
                ' El servidor de correo de la empresa 01 (filas de la semilla; vuelven a su valor al final).
                For Each l_par In New Dictionary(Of String, String) From {{"correoServidor", "127.0.0.1"}, {"correoPuerto", CStr(l_int_puerto)}, {"correoRemitente", "samm@prueba.local"}}
                    f_obj_sql("update gen_config set valor = @v where eid = '01' and modulo = 'otros' and config = @c", "@c", l_par.Key, "@v", l_par.Value)
                Next
                Dim l_tsk_servidor As Task(Of String) = Task.Run(Function() f_str_atenderSmtp(l_obj_escucha))
                Using l_obj As New ClienteSitio()
                    Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                    Dim l_str_ruta As String = "/forms/general/enviarMail.aspx"
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    ' la copia va, de entrada, al correo del usuario que escribe
                    Assert.Equal(CStr(f_obj_sql("select email from seg_usuario where usuario = 'admin'")), FormularioSitio.f_str_valorCampo(l_str_html, "$txtCC"))
                    FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, GENERAL & "btiAceptar", New Dictionary(Of String, String) From {
                        {GENERAL & "txtPara", "ana@prueba.local"}, {GENERAL & "txtCC", "luis@prueba.local"},
                        {GENERAL & "txtAsunto", "Aviso " & l_str_marca}, {GENERAL & "texMensaje$txt_texto", "Cuerpo " & l_str_marca}})
                End Using

                Assert.True(l_tsk_servidor.Wait(15000), "el correo no llegó al servidor")
                Dim l_str_recibido As String = l_tsk_servidor.Result
                Assert.Contains("MAIL FROM:<samm@prueba.local>", l_str_recibido)
                Assert.Contains("RCPT TO:<ana@prueba.local>", l_str_recibido)
                Assert.Contains("RCPT TO:<luis@prueba.local>", l_str_recibido)
                Assert.Contains(l_str_marca, l_str_recibido)
            Finally
                l_obj_escucha.Stop()
                f_obj_sql("update gen_config set valor = case config when 'correoPuerto' then '25' else '' end where eid = '01' and modulo = 'otros' and config in ('correoServidor', 'correoPuerto', 'correoRemitente')")
            End Try
        End Sub

        ' Con una regla de correo automático de visitas activa (código 6..., estrategia > 0) cada página abre con el
        ' guion que lanza el envío de los correos pendientes (iniciarVisitas, que llama al método s_enviaCorreoVisitas).
        <Fact>
        Public Sub CorreosAutomaticos_ReglaDeVisitasActiva_LaPaginaLanzaElEnvio()
            Dim l_str_marca As String = FormularioSitio.f_str_unico("6")
            f_obj_sql("insert into gen_envioCorreo (eid, uid, active, envioCorreo, envioCorreo_codigo, estrategia) values ('01', '', 1, @m, @m, 1)", "@m", l_str_marca)
            Try
                Using l_obj As New ClienteSitio()
                    Assert.StartsWith("ok|", l_obj.f_str_crearTicket())

                    Dim l_str_html As String = l_obj.f_str_get("/forms/cat/cat_marca.aspx")

                    Assert.Equal("/forms/cat/cat_marca.aspx", l_obj.f_str_rutaFinal())
                    Assert.Contains("iniciarVisitas();", l_str_html)
                End Using
            Finally
                f_obj_sql("delete from gen_envioCorreo where envioCorreo_codigo = @m", "@m", l_str_marca)
            End Try
        End Sub

        ' El envío de los correos de alquiler (regla 7, plantilla guardada en el código de la regla como la deja su
        ' pantalla) manda a cada fila de la tabla de la regla el correo con la plantilla llena con los datos de la fila.
        <Fact>
        Public Sub CorreosAlquiler_Enviar_ElCuerpoEsLaPlantillaConLosDatos()
            Dim l_obj_escucha As New TcpListener(IPAddress.Loopback, 0)
            l_obj_escucha.Start()
            Dim l_str_marca As String = FormularioSitio.f_str_unico("")
            f_obj_sql("create table if not exists prueba_correoAlquiler (id int, email varchar(100), obra varchar(100))")
            f_obj_sql("delete from prueba_correoAlquiler")
            f_obj_sql("insert into prueba_correoAlquiler values (1, 'obra@prueba.local', @o)", "@o", "Torre " & l_str_marca)
            ' solo la regla de la prueba (el envío toma también las reglas inactivas) y sin envíos anteriores por retomar
            f_obj_sql("delete from gen_envioCorreo where tabla = 'prueba_correoAlquiler'")
            f_obj_sql("update gen_registroEnvio set active = 0")
            ' el envío programado entra con el usuario de código enviocorreo
            f_obj_sql("insert into seg_usuario (eid, active, usuario, usuario_codigo, clave) select '01', 1, 'enviocorreo', 'enviocorreo', '' from dual where not exists (select 1 from seg_usuario where usuario_codigo = 'enviocorreo')")
            f_obj_sql("insert into gen_envioCorreo (eid, uid, active, envioCorreo, envioCorreo_codigo, estrategia, tabla, id_reporte, cantidadMensajes, tiempo_por_mensajes, cantidadReintento)" &
                      " values ('01', '', 1, 'Vence su alquiler', '7_Obra [obra]: su alquiler vence', 1, 'prueba_correoAlquiler', 0, 50, 1, 0)")
            Try
                For Each l_par In New Dictionary(Of String, String) From {{"correoServidor", "127.0.0.1"}, {"correoPuerto", CStr(CType(l_obj_escucha.LocalEndpoint, IPEndPoint).Port)}, {"correoRemitente", "samm@prueba.local"}}
                    f_obj_sql("update gen_config set valor = @v where eid = '01' and modulo = 'otros' and config = @c", "@c", l_par.Key, "@v", l_par.Value)
                Next
                Dim l_tsk_servidor As Task(Of String) = Task.Run(Function() f_str_atenderSmtp(l_obj_escucha))
                Using l_obj As New ClienteSitio()
                    Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                    l_obj.f_str_post("/servicios/envioCorreo/envioCorreo.asmx/enviarCorreoAlquileres", "", New Dictionary(Of String, String) From {{"p_str_tipoPeticion", "2"}})
                End Using

                Assert.True(l_tsk_servidor.Wait(15000), "el correo no llegó al servidor")
                Assert.Contains("RCPT TO:<obra@prueba.local>", l_tsk_servidor.Result)
                Assert.Contains("Obra Torre " & l_str_marca & ": su alquiler vence", l_tsk_servidor.Result)
            Finally
                l_obj_escucha.Stop()
                f_obj_sql("delete from gen_envioCorreo where tabla = 'prueba_correoAlquiler'")
                f_obj_sql("update gen_config set valor = case config when 'correoPuerto' then '25' else '' end where eid = '01' and modulo = 'otros' and config in ('correoServidor', 'correoPuerto', 'correoRemitente')")
            End Try
        End Sub

        ' El servicio de correos de alquiler cuenta los correos que faltan de un registro de envío (pendientes/total).
        <Fact>
        Public Sub CorreosAlquiler_CalcularFaltantes_CuentaPendientesSobreTotal()
            Dim l_str_marca As String = FormularioSitio.f_str_unico("Envio ")
            f_obj_sql("insert into gen_envioCorreo (eid, uid, active, envioCorreo, cantidadReintento, estrategia) values ('01', '', 1, @m, 3, 1)", "@m", l_str_marca)
            Dim l_str_envio As String = CStr(f_obj_sql("select id from gen_envioCorreo where envioCorreo = @m", "@m", l_str_marca))
            f_obj_sql("insert into gen_registroEnvio (eid, uid, active, id_registroEnvio, id_envioCorreo, registroEnvio) values ('01', '', 1, 0, @e, @m)", "@e", l_str_envio, "@m", l_str_marca)
            Dim l_str_registro As String = CStr(f_obj_sql("select id from gen_registroEnvio where registroEnvio = @m", "@m", l_str_marca))
            ' Tres destinatarios: dos sin enviar y uno enviado.
            For Each l_str_enviado As String In {"0", "0", "1"}
                f_obj_sql("insert into gen_detalleRegistroEnvio (eid, uid, active, id_registroEnvio, email, enviado, enviar) values ('01', '', 1, @r, 'x@prueba.local', @e, 1)", "@r", l_str_registro, "@e", l_str_enviado)
            Next
            ' Tabla del cliente: el id del registro primero, id_envioCorreo, y la columna 6 que el servicio quita.
            Dim l_str_tabla As String = "[{""id"":" & l_str_registro & ",""id_envioCorreo"":" & l_str_envio & ",""a"":1,""b"":2,""c"":3,""d"":4,""quitar"":5}]"
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())

                Dim l_str_respuesta As String = l_obj.f_str_post("/servicios/envioCorreo/envioCorreo.asmx/calcularCorreosFaltantes", "",
                    New Dictionary(Of String, String) From {{"p_str_tabla", l_str_tabla}})

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.Contains("""emailfaltante"":""2/3""", l_str_respuesta)
                Assert.DoesNotContain("quitar", l_str_respuesta)
            End Using
        End Sub

        ' El árbol de familias muestra las familias de primer nivel de la empresa.
        <Fact>
        Public Sub Familias_ArbolMuestraLaFamiliaRaiz()
            Dim l_str_familia As String = FormularioSitio.f_str_unico("Familia ")
            f_obj_sql("insert into gen_familia (eid, uid, active, familia, familia_codigo, id_familia) values ('01', '', 1, @f, @f, 0)", "@f", l_str_familia)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())

                Dim l_str_html As String = l_obj.f_str_get("/forms/gen/familia.aspx")

                Assert.Equal("/forms/gen/familia.aspx", l_obj.f_str_rutaFinal())
                Assert.Contains("inc_familia_trv", l_str_html)
                Assert.True(ClienteSitio.f_bol_contieneTexto(l_str_html, l_str_familia))
            End Using
        End Sub

        ' La regla de correo guarda la plantilla tras el caso ("2_plantilla") y la plantilla lleva "_" en sus campos: abierta
        ' con ?id= muestra su caso, y guardada de nuevo (con otro nombre) conserva la plantilla entera.
        <Fact>
        Public Sub ReglaCorreo_AbrirYGuardar_ConservaLaPlantillaConGuiones()
            Const CODIGO As String = "2_Hola [nombre_cliente], visita [visita_codigo]", FORM As String = GENERAL & "gen_envioCorreo$"
            Dim l_str_regla As String = FormularioSitio.f_str_unico("Regla "), l_str_nueva As String = FormularioSitio.f_str_unico("Regla ")
            Dim l_str_ruta As String = "/forms/gen/gen_envioCorreo.aspx?id=" & CStr(f_obj_sql("insert into gen_envioCorreo (eid, uid, active, envioCorreo, envioCorreo_codigo, estrategia)" &
                " values ('01', '', 1, @r, @c, 0); select last_insert_id()", "@r", l_str_regla, "@c", CODIGO))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Matches("<option selected=""selected"" value=""2-sinUso2"">", l_str_html)
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, FORM & "imbGuardar", New Dictionary(Of String, String) From {{FORM & "txt_envioCorreo", l_str_nueva}})
            End Using
            Assert.Equal(CODIGO, CStr(f_obj_sql("select envioCorreo_codigo from gen_envioCorreo where envioCorreo = @r", "@r", l_str_nueva)))
        End Sub

    End Class

End Namespace
