Imports System.Data.Common
Imports System.Net
Imports System.Text.RegularExpressions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas.maestros

    ''' <summary>
    ''' Pestañas de las páginas de tablas (gui_funcionalidad tipo 1 bajo la fila tipo 3 de la tabla, 91_pestanas.sql),
    ''' permisos del perfil (pestaña inc_menu de seg_perfil) y unificación de duplicados (botón unificar de la barra).
    ''' </summary>
    Public Class PruebasPestanas

        ''' <summary>Ejecuta SQL parametrizado (pares nombre, valor) sobre samm2008 y devuelve el escalar.</summary>
        Private Shared Function f_obj_sql(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Dim l_obj_comando As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
            For l_int_i As Integer = 0 To p_objV_pares.Length - 2 Step 2
                l_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV_pares(l_int_i)), DbType.String, CStr(p_objV_pares(l_int_i + 1)))
            Next
            Return l_obj_bd.ExecuteScalar(l_obj_comando)
        End Function

        ''' <summary>Crea una fila activa de la empresa 01 en la tabla (columna de texto dada) y devuelve su id.</summary>
        ''' Los catálogos (cat_catalogo_x) son una fila de cat_catalogo y otra, del mismo id, de `cat_catalogo.x`.
        Private Shared Function f_int_crearFila(ByVal p_str_tabla As String, ByVal p_str_columna As String, ByVal p_str_valor As String) As Integer
            If p_str_tabla.StartsWith("cat_catalogo_") Then
                Dim l_int_id As Integer = f_int_crearFila("cat_catalogo", p_str_columna, p_str_valor)
                f_obj_sql("insert into `cat_catalogo." & p_str_tabla.Substring(13) & "` (id, eid, uid, active) values (@id, '01', '', 1)", "@id", CStr(l_int_id))
                Return l_int_id
            End If
            f_obj_sql("insert into `" & p_str_tabla & "` (eid, uid, active, `" & p_str_columna & "`) values ('01', '', 1, @v)", "@v", p_str_valor)
            Return CInt(f_obj_sql("select max(id) from `" & p_str_tabla & "` where `" & p_str_columna & "` = @v", "@v", p_str_valor))
        End Function

        ''' <summary>Abre la página de la tabla con el registro y pulsa la pestaña del control; devuelve la página.</summary>
        Friend Shared Function f_str_abrirPestana(ByVal p_obj As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_control As String) As String
            Dim l_str_html As String = p_obj.f_str_get(p_str_ruta)
            Dim l_obj_m As Match = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_" & p_str_control & ")&#39;")
            Assert.True(l_obj_m.Success, "sin la pestaña " & p_str_control)
            Return FormularioSitio.f_str_enviar(p_obj, p_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                {"__EVENTTARGET", l_obj_m.Groups(1).Value}, {"__EVENTARGUMENT", ""}})
        End Function

        ''' <summary>Nombres (name) de los botones de la página cuyo nombre termina en el dado, en su orden.</summary>
        Private Shared Function f_lst_botones(ByVal p_str_html As String, ByVal p_str_fin As String) As List(Of String)
            Return Regex.Matches(p_str_html, "name=""([^""]*\$" & p_str_fin & ")""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
        End Function

        ''' <summary>Pestañas de 91_pestanas.sql (módulo, tabla, columna de texto de la tabla, control) que abren aquí.</summary>
        Public Shared ReadOnly Property Pestanas As IEnumerable(Of Object())
            Get
                ' Fuera (filas de 91_pestanas.sql que aquí no abren con una fila mínima de la tabla):
                ' seg_usuario inc_usuarioGenerarClave (DBNull a String en s_mostrarTab); cat_catalogo_equipo y
                ' cat_catalogo_repuesto (la página falla en informacionMovil.s_eligeTabla: "Input string"); cat_catalogo_tempario (abre, pero tras
                ' las demás pruebas su estado de vista pasa de 64 KB y ClienteSitio no puede enviarlo: FormUrlEncodedContent);
                ' cat_tarifa (f_dtt_formatoColumnaEstrategia: estrategia nula); ter_contacto inc_sucursalesContactos (contacto sin
                ' tercero: Nodes(0) fuera de rango); ter_sucursal y gen_bodega (busquedaAvanzada.f_dtt_esRecursivo: DBNull a
                ' Integer al iniciar).
                Return New List(Of Object()) From {
                    New Object() {"seg", "seg_perfil", "perfil", "inc_menu"},
                    New Object() {"seg", "seg_perfil", "perfil", "inc_estadosPerfil"},
                    New Object() {"seg", "seg_perfil", "perfil", "inc_bloqueHome"},
                    New Object() {"seg", "seg_usuario", "nombre", "inc_usuariosBodega"},
                    New Object() {"seg", "seg_usuario", "nombre", "inc_competencias"},
                    New Object() {"seg", "seg_cargo", "cargo", "inc_cargoEnvioCorreo"},
                    New Object() {"seg", "seg_cargo", "cargo", "inc_imagenCargo"},
                    New Object() {"seg", "seg_grupo", "grupo", "inc_usuariosGrupo"},
                    New Object() {"cat", "cat_atributo", "atributo", "inc_opciones"},
                    New Object() {"cat", "cat_catalogo_actividad", "catalogo", "inc_resumenActividad"},
                    New Object() {"cat", "cat_catalogo_otro", "catalogo", "inc_resumenOtro"},
                    New Object() {"cat", "cat_catalogo_producto", "catalogo", "inc_resumenProductos"},
                    New Object() {"cat", "cat_listaPrecio", "listaPrecio", "inc_descuento"},
                    New Object() {"cat", "cat_listaPrecio", "listaPrecio", "inc_excepciones"},
                    New Object() {"gen", "gen_envioCorreo", "envioCorreo", "inc_remitenteCorreo"},
                    New Object() {"cat", "cat_pruebaCheckList", "pruebaCheckList", "inc_atributosListas"},
                    New Object() {"cat", "cat_pruebaCheckList", "pruebaCheckList", "inc_modelosEquipoLista"},
                    New Object() {"cat", "cat_reemplazo", "reemplazo", "inc_modelosReemplazo"},
                    New Object() {"lic", "lic_licencia", "licencia", "inc_parametros"}
                }
            End Get
        End Property

        ' Cada pestaña de una página de tabla abre su control con el registro elegido, sin la página de error.
        <Theory>
        <MemberData(NameOf(Pestanas))>
        Public Sub Pestana_Abre_SuControlEnLaPaginaDeLaTabla(ByVal p_str_modulo As String, ByVal p_str_tabla As String, ByVal p_str_columna As String, ByVal p_str_control As String)
            Dim l_int_id As Integer = f_int_crearFila(p_str_tabla, p_str_columna, FormularioSitio.f_str_unico("Pestaña "))
            ' La página de atributos oculta las opciones salvo a los atributos de lista (tipo 4).
            If p_str_tabla = "cat_atributo" Then f_obj_sql("update cat_atributo set id_tipoAtributo = 4 where id = @id", "@id", CStr(l_int_id))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/" & p_str_modulo & "/" & p_str_tabla & ".aspx?id=" & l_int_id

                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, p_str_control)

                Assert.Equal("/forms/" & p_str_modulo & "/" & p_str_tabla & ".aspx", l_obj.f_str_rutaFinal())
                Assert.Contains("id=""ctl00_cph_general_" & p_str_control & "_", l_str_html)
                Assert.Matches("Tabs_lnk_" & p_str_control & """ class=""[^""]*lnk_tab_seleccionado", l_str_html)
            End Using
        End Sub

        ' La pestaña Categorías de un reporte con todas sus categorías desmarcadas y Aceptar inactiva las asignaciones del
        ' reporte (quedaban todas activas).
        <Fact>
        Public Sub PestanaCategorias_NingunaMarcada_InactivaLasDelReporte()
            Dim l_str As String = FormularioSitio.f_str_unico("Cat ")
            Dim l_int_reporte As Integer = f_int_crearFila("rep_reporte", "reporte", l_str)
            f_obj_sql("insert into rep_categoria (eid, uid, active, categoria, id_categoria) values ('01', '', 1, @c, 0);" &
                      " insert into rep_reporte_categoria (eid, uid, active, id_categoria, id_reporte, reporte_categoria) values ('01', '', 1, last_insert_id(), @r, '')", "@c", l_str, "@r", CStr(l_int_reporte))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/rep/rep_reporte.aspx?id=" & l_int_reporte
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_categorias")
                Assert.Matches("<input[^>]*trv_categorias[^>]*checked=""checked""", l_str_html)
                l_str_html = Regex.Replace(l_str_html, "(<input[^>]*trv_categorias[^>]*) checked=""checked""", "$1")
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_categorias$btn_aceptar")
            End Using
            Assert.Equal("0", CStr(f_obj_sql("select count(*) from rep_reporte_categoria where active = 1 and id_reporte = @r", "@r", CStr(l_int_reporte))))
        End Sub

        ' La imagen del cargo: cada imagen de images/personajes con su casilla, que actualizarRadio (Seguridad/cargo.js) deja sola.
        <Fact>
        Public Sub PestanaImagenCargo_MuestraLasImagenesYSuScript()
            Dim l_int_id As Integer = f_int_crearFila("seg_cargo", "cargo", FormularioSitio.f_str_unico("Cargo "))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = f_str_abrirPestana(l_obj, "/forms/seg/seg_cargo.aspx?id=" & l_int_id, "inc_imagenCargo")

                Assert.Matches("src=""[./]*images/personajes/no-foto\.jpg""", l_str_html)
                Assert.Contains("actualizarRadio(&#39;", l_str_html)
                Assert.Contains("function actualizarRadio(", l_obj.f_str_scriptsPagina(l_str_html))
            End Using
        End Sub

        ''' <summary>Envía la página con el postback (__EVENTTARGET, __EVENTARGUMENT) de un control que no es un botón.</summary>
        Private Shared Function f_str_postback(ByVal p_obj As ClienteSitio, ByVal p_str_ruta As String, ByVal p_str_html As String, ByVal p_str_control As String, ByVal p_str_argumento As String) As String
            Return FormularioSitio.f_str_enviar(p_obj, p_str_ruta, p_str_html, "", New Dictionary(Of String, String) From {{"__EVENTTARGET", p_str_control}, {"__EVENTARGUMENT", p_str_argumento}})
        End Function

        ''' <summary>Contactos internos Ana y Beto (sufijo dado) del tercero en la sucursal: cada uno con su usuario (perfil 1).</summary>
        Private Shared Sub s_crearContactosInternos(ByVal p_str As String, ByVal p_int_tercero As Integer, ByVal p_int_sucursal As Integer)
            For Each l_str_n As String In {"Ana", "Beto"}
                f_obj_sql("insert into seg_usuario (id, eid, uid, active, nombre, usuario, usuario_codigo, email, id_perfil, clave) select max(id) + 1, '01', '', 1, @n, @n, @n, '', 1, '' from seg_usuario;" &
                          " insert into ter_contacto (eid, uid, active, contacto, id_tercero, id_usuario) select '01', '', 1, @n, @t, max(id) from seg_usuario;" &
                          " insert into ter_contacto_sucursal (eid, uid, active, id_contacto, id_sucursal) values ('01', '', 1, last_insert_id(), @s)", "@n", l_str_n & p_str, "@t", CStr(p_int_tercero), "@s", CStr(p_int_sucursal))
            Next
        End Sub

        ' Las pestañas Equipos, Resumen y Contactos internos del tercero listan sus dos equipos (columnas de la grilla de
        ' equipos), cuentan sus dos sucursales y listan sus dos contactos usuarios; elegido uno, su árbol marca ya su sucursal.
        <Fact>
        Public Sub Tercero_EquiposResumenYContactosInternos_MuestranSusDosFilas()
            Dim l_str As String = FormularioSitio.f_str_unico("T")
            Dim l_int_ter As Integer = CInt(f_obj_sql("insert into ter_tercero (eid, uid, active, tercero, esCliente, esProveedor, id_estadoTercero, id_zona) values ('01', '', 1, @n, 1, 0, 1, 0); select last_insert_id()", "@n", l_str))
            Dim l_int_suc As Integer = CInt(f_obj_sql("insert into ter_sucursal (eid, uid, active, sucursal, id_tercero, id_estadoTercero, id_zona, id_sucursal, codigorecursiva) values ('01', '', 1, @n, @t, 1, 0, 0, ''), ('01', '', 1, @n, @t, 1, 0, 0, ''); select last_insert_id()", "@n", l_str, "@t", CStr(l_int_ter)))
            For Each l_str_n As String In {"Compresor", "Generador"}
                f_obj_sql("insert into equ_equipo (eid, uid, active, equipo, equipo_serial, id_tercero, id_sucursal, id_equipo, `id_catalogo.equipo`) values ('01', '', 1, @n, @n, @t, @s, 0, 0)", "@n", l_str_n & l_str, "@t", CStr(l_int_ter), "@s", CStr(l_int_suc))
            Next
            s_crearContactosInternos(l_str, l_int_ter, l_int_suc)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/ter/ter_tercero.aspx?id=" & l_int_ter
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_equiposTercero")
                Assert.Contains(">Compresor" & l_str & "<", l_str_html)
                Assert.Contains(">Generador" & l_str & "<", l_str_html)
                Assert.DoesNotContain(">Fecha modificación</a>", l_str_html)

                l_str_html = f_str_abrirPestana(l_obj, l_str_ruta, "inc_resumenTercero")
                Assert.Matches(">sucursales</td><td><a [^>]*>2</a>", l_str_html)

                l_str_html = f_str_abrirPestana(l_obj, l_str_ruta, "inc_contactosInternos")
                Assert.Contains(">Ana" & l_str & "<", l_str_html)
                Assert.Contains(">Beto" & l_str & "<", l_str_html)
                l_str_html = f_str_postback(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_contactosInternos$grd_contacto$grvLista", "Select$0")
                Assert.Matches("trv_sucursales_cs_0_0""[^>]*checked", l_str_html)
            End Using
        End Sub

        ' La pestaña Sucursales del contacto, al abrir su árbol, marca la sucursal que el contacto ya tiene, y aceptar la conserva.
        <Fact>
        Public Sub Contacto_Sucursales_MarcaYConservaLaSucursalDelContacto()
            Dim l_str As String = FormularioSitio.f_str_unico("K")
            Dim l_int_ter As Integer = CInt(f_obj_sql("insert into ter_tercero (eid, uid, active, tercero, esCliente, esProveedor, id_estadoTercero, id_zona) values ('01', '', 1, @n, 1, 0, 1, 0); select last_insert_id()", "@n", l_str))
            Dim l_int_suc As Integer = CInt(f_obj_sql("insert into ter_sucursal (eid, uid, active, sucursal, id_tercero, id_estadoTercero, id_zona, id_sucursal, codigorecursiva) values ('01', '', 1, @n, @t, 1, 0, 0, ''), ('01', '', 1, @n, @t, 1, 0, 0, ''); select last_insert_id()", "@n", l_str, "@t", CStr(l_int_ter)))
            Dim l_int_con As Integer = CInt(f_obj_sql("insert into ter_contacto (eid, uid, active, contacto, id_tercero, id_usuario) values ('01', '', 1, @n, @t, 0); select last_insert_id()", "@n", l_str, "@t", CStr(l_int_ter)))
            f_obj_sql("insert into ter_contacto_sucursal (eid, uid, active, id_contacto, id_sucursal) values ('01', '', 1, @c, @s)", "@c", CStr(l_int_con), "@s", CStr(l_int_suc))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/ter/ter_contacto.aspx?id=" & l_int_con
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_sucursalesContactos")
                l_str_html = f_str_postback(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_sucursalesContactos$trv_sucursales", "ec|0")
                Assert.Matches("trv_sucursales_cs_0_0""[^>]*checked", l_str_html)
                Assert.DoesNotMatch("trv_sucursales_cs_0_1""[^>]*checked", l_str_html)
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_sucursalesContactos$btn_aceptar")
            End Using
            Assert.Equal(CStr(l_int_suc), CStr(f_obj_sql("select group_concat(id_sucursal) from ter_contacto_sucursal where id_contacto = @c and active = 1", "@c", CStr(l_int_con))))
        End Sub

        ' Las pestañas Contactos internos y Sucursales de la sucursal listan sus dos contactos usuarios y sus dos
        ' sucursales hijas; eliminar una hija (confirmado) desactiva solo esa.
        <Fact>
        Public Sub Sucursal_ContactosInternosYSucursales_MuestranSusDosFilasYEliminanSoloLaElegida()
            Dim l_str As String = FormularioSitio.f_str_unico("S")
            Dim l_int_ter As Integer = CInt(f_obj_sql("insert into ter_tercero (eid, uid, active, tercero, esCliente, esProveedor, id_estadoTercero, id_zona) values ('01', '', 1, @n, 1, 0, 1, 0); select last_insert_id()", "@n", l_str))
            Dim l_str_suc As String = "insert into ter_sucursal (eid, uid, active, sucursal, id_tercero, id_estadoTercero, id_zona, id_sucursal, codigorecursiva) values ('01', '', 1, @n, @t, 1, 0, @p, ''); select last_insert_id()"
            Dim l_int_suc As Integer = CInt(f_obj_sql(l_str_suc, "@n", l_str, "@t", CStr(l_int_ter), "@p", "0"))
            Dim l_int_hija As Integer = CInt(f_obj_sql(l_str_suc, "@n", "Bodega" & l_str, "@t", CStr(l_int_ter), "@p", CStr(l_int_suc)))
            f_obj_sql(l_str_suc, "@n", "Taller" & l_str, "@t", CStr(l_int_ter), "@p", CStr(l_int_suc))
            s_crearContactosInternos(l_str, l_int_ter, l_int_suc)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/ter/ter_sucursal.aspx?id=" & l_int_suc
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_contactosSucursalesIn")
                Assert.Contains(">Ana" & l_str & "<", l_str_html)
                Assert.Contains(">Beto" & l_str & "<", l_str_html)

                l_str_html = f_str_abrirPestana(l_obj, l_str_ruta, "inc_sucursalSucursales")
                Assert.Contains(">Bodega" & l_str & "<", l_str_html)
                Assert.Contains(">Taller" & l_str & "<", l_str_html)
                l_str_html = f_str_postback(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_sucursalSucursales$trv_sucursales", "sel|0_0")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_sucursalSucursales$btnEliminar")
                Dim l_obj_aceptar As Match = Regex.Match(l_str_html, "<input type=""image"" name=""(ctl00\$cph_barraHerramientas\$popupInterno\$[^""]*)"" src=""[^""]*aceptar")
                Assert.True(l_obj_aceptar.Success, "sin botón aceptar en la confirmación")
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_obj_aceptar.Groups(1).Value)
            End Using
            Assert.Equal("0,1", CStr(f_obj_sql("select group_concat(active order by id) from ter_sucursal where id_sucursal = @s", "@s", CStr(l_int_suc))))
            Assert.Equal(l_int_hija, CInt(f_obj_sql("select id from ter_sucursal where id_sucursal = @s and active = 0", "@s", CStr(l_int_suc))))
        End Sub

        ' La pestaña Categorías del reporte marca las dos categorías asignadas y da su ruta.
        <Fact>
        Public Sub Reporte_Categorias_MarcaLasDosCategoriasDelReporte()
            Dim l_int_rep As Integer = f_int_crearFila("rep_reporte", "reporte", FormularioSitio.f_str_unico("Reporte "))
            Dim l_strV As String() = {FormularioSitio.f_str_unico("Mensual "), FormularioSitio.f_str_unico("Anual ")}
            For Each l_str_c As String In l_strV
                f_obj_sql("insert into rep_categoria (eid, uid, active, categoria, id_categoria) values ('01', '', 1, @c, 0);" &
                          " insert into rep_reporte_categoria (eid, uid, active, id_categoria, id_reporte, reporte_categoria) values ('01', '', 1, last_insert_id(), @r, '')", "@c", l_str_c, "@r", CStr(l_int_rep))
            Next
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = f_str_abrirPestana(l_obj, "/forms/rep/rep_reporte.aspx?id=" & l_int_rep, "inc_categorias")
                For Each l_str_c As String In l_strV
                    Assert.Contains(l_str_c & "</br>", l_str_html)
                    Assert.Matches("checked=""checked""[^>]*>[^<]*<a [^>]*>" & l_str_c & "<", l_str_html)
                Next
            End Using
        End Sub

        ' La pestaña Descuentos del cargo lista cada subtipo de catálogo con los descuentos mínimo y máximo del cargo.
        <Fact>
        Public Sub Cargo_Descuentos_MuestraLosSubtiposConSusDescuentos()
            Dim l_int_cargo As Integer = f_int_crearFila("seg_cargo", "cargo", FormularioSitio.f_str_unico("Cargo "))
            Dim l_strV As String() = {FormularioSitio.f_str_unico("Filtros "), FormularioSitio.f_str_unico("Correas ")}
            For l_int_i As Integer = 0 To 1
                f_obj_sql("insert into cat_subtipoCatalogo (eid, uid, active, subtipoCatalogo, id_tipoCatalogo) values ('01', '', 1, @n, 2);" &
                          " insert into com_comision (eid, uid, active, id_cargo, id_subTipoCatalogo, descuentoMinimo, descuentoMaximo) values ('01', '', 1, @c, last_insert_id(), @m, 30)",
                          "@n", l_strV(l_int_i), "@c", CStr(l_int_cargo), "@m", CStr(5 + l_int_i))
            Next
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = f_str_abrirPestana(l_obj, "/forms/seg/seg_cargo.aspx?id=" & l_int_cargo, "inc_descuentos")
                For l_int_i As Integer = 0 To 1
                    Assert.Matches(">" & l_strV(l_int_i) & "</td><td><input [^>]*value=""" & (5 + l_int_i) & """[^>]*txt_minimo", l_str_html)
                Next
            End Using
        End Sub

        ' En la pestaña Actividades del tipo de servicio, elegido el tercero, la grilla marca las dos actividades que
        ' tiene configuradas.
        <Fact>
        Public Sub TipoServicio_Actividades_MarcaLasDosActividadesDelTercero()
            Dim l_str As String = FormularioSitio.f_str_unico("A")
            Dim l_int_tipo As Integer = f_int_crearFila("gen_tipoServicio", "tipoServicio", l_str)
            Dim l_int_ter As Integer = CInt(f_obj_sql("insert into ter_tercero (eid, uid, active, tercero, esCliente, esProveedor, id_estadoTercero, id_zona) values ('01', '', 1, @n, 1, 0, 1, 0); select last_insert_id()", "@n", l_str))
            For Each l_str_a As String In {"Aceite", "Frenos"}
                f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, @n, @n, 3, 0, 0);" &
                          " insert into `cat_catalogo.actividad` (id, eid, uid, active, `catalogo.actividad`) values (last_insert_id(), '01', '', 1, @n);" &
                          " insert into gen_configuracionServicio (eid, uid, active, id_catalogo, id_tercero, id_tipoServicio) values ('01', '', 1, last_insert_id(), @t, @s)",
                          "@n", l_str_a & l_str, "@t", CStr(l_int_ter), "@s", CStr(l_int_tipo))
            Next
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/gen/gen_tipoServicio.aspx?id=" & l_int_tipo
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_actividades")
                l_str_html = alquiler.f_str_elegir(l_obj, l_str_ruta, l_str_html, "inc_actividades$bus_tercero", CStr(l_int_ter), l_str)
                For Each l_str_a As String In {"Aceite", "Frenos"}
                    Assert.Matches("checked=""checked""[^>]*>(?:(?!</tr>).)*>" & l_str_a & l_str & "<", l_str_html)
                Next
            End Using
        End Sub

        ' Con más terceros que los que caben en la lista, el texto digitado en la búsqueda del tercero abre la ventana
        ' con ese texto en su primer filtro y solo los terceros que lo contienen.
        <Fact>
        Public Sub TipoServicio_Actividades_BuscarTerceroConTextoFiltraLaVentana()
            Dim l_str As String = FormularioSitio.f_str_unico("B")
            Dim l_int_tipo As Integer = f_int_crearFila("gen_tipoServicio", "tipoServicio", l_str)
            For Each l_str_t As String In {l_str & "Uno", l_str & "Dos", "Otro" & l_str.Substring(1)}
                f_obj_sql("insert into ter_tercero (eid, uid, active, tercero, esCliente, esProveedor, id_estadoTercero, id_zona) values ('01', '', 1, @n, 1, 0, 1, 0)", "@n", l_str_t)
            Next
            Dim l_obj_maximo As Object = f_obj_sql("SELECT valor FROM gen_config WHERE config = 'cfg_maxRegistrosAutocomplete'")
            f_obj_sql("UPDATE gen_config SET valor = '1' WHERE config = 'cfg_maxRegistrosAutocomplete'")
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/gen/gen_tipoServicio.aspx?id=" & l_int_tipo
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_actividades")
                f_obj_sql("UPDATE gen_config SET valor = @v WHERE config = 'cfg_maxRegistrosAutocomplete'", "@v", l_obj_maximo) ' la sesión ya lo leyó
                Dim l_str_boton As String = alquiler.f_str_nombreControl(l_str_html, "bus_tercero$imb_busqueda")
                l_str_html = alquiler.f_str_enviar(l_obj, l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {alquiler.f_str_nombreControl(l_str_html, "bus_tercero$txt_busqueda"), l_str}, {l_str_boton & ".x", "2"}, {l_str_boton & ".y", "2"}})
                Assert.Matches("value=""" & l_str & """ name=""[^""]*bus_tercero\$grd_buscar\$ctl02\$txt_buscar""", l_str_html)
                Assert.Contains(">" & l_str & "Uno<", l_str_html)
                Assert.Contains(">" & l_str & "Dos<", l_str_html)
                Assert.DoesNotContain(">Otro" & l_str.Substring(1) & "<", l_str_html)
            End Using
        End Sub

        ' En el árbol de familias, elegida una familia, la pestaña Fallas lista sus dos fallas y la pestaña Resumen
        ' cuenta sus dos actividades.
        <Fact>
        Public Sub Familia_FallasYResumen_MuestranLosDeLaFamiliaElegida()
            Dim l_str As String = FormularioSitio.f_str_unico("F")
            Dim l_int_fam As Integer = CInt(f_obj_sql("insert into gen_familia (eid, uid, active, familia, familia_codigo, id_familia) values ('01', '', 1, @n, 'F', 0); select last_insert_id()", "@n", l_str))
            For Each l_str_n As String In {"Fuga", "Ruido"}
                f_obj_sql("insert into equ_falla (eid, uid, active, falla, falla_codigo, id_falla) values ('01', '', 1, @n, @n, 0);" &
                          " insert into equ_familia_falla (eid, uid, active, id_falla, id_familia) values ('01', '', 1, last_insert_id(), @f);" &
                          " insert into cat_catalogo (eid, uid, active, catalogo, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, 3, @f, 0)", "@n", l_str_n & l_str, "@f", CStr(l_int_fam))
            Next
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Const RUTA As String = "/forms/gen/familia.aspx"
                Dim l_str_html As String = l_obj.f_str_get(RUTA)
                Dim l_obj_nodo As Match = Regex.Match(l_str_html, "(sel\|[0-9_]+)(?:'|&#39;)\)""[^>]*>" & l_str & "\(")
                Assert.True(l_obj_nodo.Success, "sin la familia en el árbol")
                l_str_html = f_str_postback(l_obj, RUTA, l_str_html, "ctl00$cph_general$inc_familia$trv", l_obj_nodo.Groups(1).Value)
                Assert.Contains(">Fuga" & l_str & "<", l_str_html)
                Assert.Contains(">Ruido" & l_str & "<", l_str_html)

                l_str_html = f_str_postback(l_obj, RUTA, l_str_html, "ctl00$cph_general$tabs$lnk_inc_resumenCatalogo", "")
                Assert.Matches(">Actividad</td><td>2<", l_str_html)
            End Using
        End Sub

        ' La pestaña Sucursales del tercero se abre como en el navegador, con una petición parcial de upp_detalle: la respuesta
        ' no pide refrescar aparte el panel de su grilla (upp_grilla), que aún no está en la página; el cliente la rechazaría
        ' ("Could not find UpdatePanel with ID ...") y la pestaña no se abriría.
        <Fact>
        Public Sub PestanaSucursales_PeticionParcial_RefrescaSoloPanelesQueEstanEnLaPagina()
            Dim l_int_id As Integer = f_int_crearFila("ter_tercero", "tercero", FormularioSitio.f_str_unico("Tercero "))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/ter/ter_tercero.aspx?id=" & l_int_id
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_str_pestana As String = Regex.Match(l_str_html, "__doPostBack\(&#39;([^&]*\$lnk_inc_sucursalesTercero)&#39;").Groups(1).Value

                Dim l_str_parcial As String = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {
                    {"ctl00$scm_general", "ctl00$upp_detalle|" & l_str_pestana}, {"__EVENTTARGET", l_str_pestana}, {"__EVENTARGUMENT", ""}, {"__ASYNCPOST", "true"}}, True)

                Assert.Contains("inc_sucursalesTercero_gri_sucursales_upp_grilla", l_str_parcial)
                Dim l_obj_paneles As Match = Regex.Match(l_str_parcial, "\|panelsToRefreshIDs\|\|([^|]*)\|")
                Assert.True(l_obj_paneles.Success, "sin respuesta parcial")
                For Each l_str_panel As String In l_obj_paneles.Groups(1).Value.Split(","c)
                    Assert.Contains("id=""" & l_str_panel.Replace("$", "_") & """", l_str_html)
                Next
            End Using
        End Sub

        ' La pestaña de descuentos de la lista de precios lista los tipos de catálogo y guarda el porcentaje escrito para cada uno.
        <Fact>
        Public Sub ListaPrecio_Descuentos_GuardaElPorcentajeDelTipoDeCatalogo()
            Dim l_int_lista As Integer = f_int_crearFila("cat_listaPrecio", "listaPrecio", FormularioSitio.f_str_unico("Lista "))
            Dim l_int_tipo As Integer = f_int_crearFila("cat_tipoCatalogo", "tipoCatalogo", FormularioSitio.f_str_unico("Tipo "))
            ' Otra lista ya tiene un descuento guardado, así los ids de las filas de esta lista no son los de sus tipos de catálogo.
            f_obj_sql("update cat_tipoCatalogo_listaPrecio set id_listaPrecio = @l, id_tipoCatalogo = @t, porcentaje = 5 where id = @id", "@l", CStr(f_int_crearFila("cat_listaPrecio", "listaPrecio", FormularioSitio.f_str_unico("Lista "))),
                      "@t", CStr(l_int_tipo), "@id", CStr(f_int_crearFila("cat_tipoCatalogo_listaPrecio", "tipocatalogo_listaprecio", FormularioSitio.f_str_unico("Descuento "))))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_listaPrecio.aspx?id=" & l_int_lista
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_descuento")
                Dim l_obj_m As Match = Regex.Match(l_str_html, "name=""([^""]*\$txt_porcentaje)""[^>]*>\s*<span id=""[^""]*_lbl_id""[^>]*>" & l_int_tipo & "<")
                Assert.True(l_obj_m.Success, "sin la fila del tipo de catálogo")

                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*inc_descuento\$bti_aceptar)""").Groups(1).Value,
                                                          New Dictionary(Of String, String) From {{l_obj_m.Groups(1).Value, "15"}})
                Assert.Equal(15, CInt(f_obj_sql("select porcentaje from cat_tipoCatalogo_listaPrecio where active = 1 and id_listaPrecio = @l and id_tipoCatalogo = @t",
                                                "@l", CStr(l_int_lista), "@t", CStr(l_int_tipo))))

                ' Guardar otra vez sin reabrir la pestaña actualiza la fila recién creada (la grilla ya lista las filas guardadas).
                Dim l_int_fila As Integer = CInt(f_obj_sql("select id from cat_tipoCatalogo_listaPrecio where id_listaPrecio = @l and id_tipoCatalogo = @t",
                                                           "@l", CStr(l_int_lista), "@t", CStr(l_int_tipo)))
                l_obj_m = Regex.Match(l_str_html, "name=""([^""]*\$txt_porcentaje)""[^>]*>\s*<span id=""[^""]*_lbl_id""[^>]*>" & l_int_fila & "<")
                Assert.True(l_obj_m.Success, "tras guardar, sin la fila guardada del tipo de catálogo")
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*inc_descuento\$bti_aceptar)""").Groups(1).Value,
                                             New Dictionary(Of String, String) From {{l_obj_m.Groups(1).Value, "20"}})
            End Using
            Assert.Equal(20, CInt(f_obj_sql("select porcentaje from cat_tipoCatalogo_listaPrecio where active = 1 and id_listaPrecio = @l and id_tipoCatalogo = @t",
                                            "@l", CStr(l_int_lista), "@t", CStr(l_int_tipo))))
        End Sub

        ' La pestaña de atributos de la lista de chequeo lista cada sección con sus atributos (la casilla del título los marca:
        ' s_checkTodo) y guarda el orden escrito.
        <Fact>
        Public Sub ListaChequeo_Atributos_GuardaElOrdenDelAtributo()
            Dim l_int_lista As Integer = f_int_crearFila("cat_pruebaCheckList", "pruebaCheckList", FormularioSitio.f_str_unico("Lista "))
            Dim l_int_seccion As Integer = f_int_crearFila("cat_seccionAtributo", "seccionAtributo", FormularioSitio.f_str_unico("Sección "))
            Dim l_int_atributo As Integer = f_int_crearFila("cat_atributo", "atributo", FormularioSitio.f_str_unico("Atributo "))
            f_obj_sql("update cat_atributo set id_seccionAtributo = @s, id_tipoAtributo = 2 where id = @a", "@s", CStr(l_int_seccion), "@a", CStr(l_int_atributo))
            f_obj_sql("insert into cat_pruebaCheckList_atributo (eid, uid, active, id_atributo, id_pruebaCheckList, orden, valorDefecto) values ('01', '', 1, @a, @l, 1, '')",
                      "@a", CStr(l_int_atributo), "@l", CStr(l_int_lista))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_pruebaCheckList.aspx?id=" & l_int_lista
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_atributosListas")
                Assert.Contains("function s_checkTodo(", l_obj.f_str_scriptsPagina(l_str_html))
                Dim l_str_orden As String = Regex.Match(l_str_html, "name=""([^""]*\$txt_OrdenAtributo)""").Groups(1).Value

                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*inc_atributosListas\$bti_aceptar)""").Groups(1).Value,
                                             New Dictionary(Of String, String) From {{l_str_orden, "5"}})
            End Using
            Assert.Equal(5, CInt(f_obj_sql("select orden from cat_pruebaCheckList_atributo where id_pruebaCheckList = @l", "@l", CStr(l_int_lista))))
        End Sub

        ' El botón "Valor en las listas de precios" de un artículo abre sus precios por lista y guarda el precio escrito.
        <Fact>
        Public Sub Articulo_ValorEnListasDePrecios_GuardaElPrecio()
            Dim l_int_otro As Integer = f_int_crearFila("cat_catalogo_otro", "catalogo", FormularioSitio.f_str_unico("Otro "))
            Dim l_int_lista As Integer = f_int_crearFila("cat_listaPrecio", "listaPrecio", FormularioSitio.f_str_unico("Lista "))
            f_obj_sql("insert into cat_catalogo_listaPrecio (eid, uid, active, id_catalogo, id_listaPrecio, PrecioVenta, catalogo_listaPrecio) values ('01', '', 1, @c, @l, 1500, 'precio')",
                      "@c", CStr(l_int_otro), "@l", CStr(l_int_lista))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_catalogo_otro.aspx?id=" & l_int_otro
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), "ctl00$cph_botones$barraHerramientas$imb_valorLista")
                Dim l_str_precio As String = Regex.Match(l_str_html, "name=""([^""]*pop_valorListaOtros\.ascx\$[^""]*\$txt_precio)""").Groups(1).Value
                Assert.NotEqual("", l_str_precio)

                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*pop_valorListaOtros\.ascx\$btn_aceptar)""").Groups(1).Value,
                                             New Dictionary(Of String, String) From {{l_str_precio, "1750"}})
            End Using
            Assert.Equal(1750, CInt(f_obj_sql("select PrecioVenta from cat_catalogo_listaPrecio where id_catalogo = @c", "@c", CStr(l_int_otro))))
        End Sub

        ' Los archivos adjuntos de un registro (formNuevo t=arc, botón Archivos de la barra) listan el archivo con su enlace y guardan
        ' la descripción escrita.
        <Fact>
        Public Sub ArchivosAdjuntos_ListaElArchivoYGuardaSuDescripcion()
            Dim l_int_tercero As Integer = f_int_crearFila("ter_tercero", "tercero", FormularioSitio.f_str_unico("Tercero "))
            f_obj_sql("update ter_tercero set esCliente = 1, esProveedor = 0 where id = @t", "@t", CStr(l_int_tercero))
            Dim l_str_archivo As String = FormularioSitio.f_str_unico("acta") & ".txt"
            f_obj_sql("insert into gen_archivo (eid, uid, active, fechaCreacion, id_usuario_creo, archivo, archivoBinario, tabla, idObjeto, esPrincipal, archivo_codigo, descripcion, id_tipoArchivo)" &
                      " values ('01', '', 1, now(), 1, @a, 'texto', 'ter_tercero', @t, 0, '', @a, 0)", "@a", l_str_archivo, "@t", CStr(l_int_tercero))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?t=arc&tab=ter_tercero&id=" & l_int_tercero
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Assert.Contains(">" & l_str_archivo & "</a>", l_str_html)

                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*\$bti_guardarDescripcion)""").Groups(1).Value,
                                             New Dictionary(Of String, String) From {{Regex.Match(l_str_html, "name=""([^""]*\$txt_descripcion)""").Groups(1).Value, "acta firmada"}})
            End Using
            Assert.Equal("acta firmada", CStr(f_obj_sql("select descripcion from gen_archivo where archivo = @a", "@a", l_str_archivo)))
        End Sub

        ' Marcar como principal una imagen guardada en la base la deja principal y guarda la imagen tal como queda en la carpeta
        ' temporal (sin bytes de más).
        <Fact>
        Public Sub ArchivosAdjuntos_MarcarImagenPrincipal_GuardaSusBytesSinCambio()
            Dim l_int_tercero As Integer = f_int_crearFila("ter_tercero", "tercero", FormularioSitio.f_str_unico("Tercero "))
            f_obj_sql("update ter_tercero set esCliente = 1, esProveedor = 0 where id = @t", "@t", CStr(l_int_tercero))
            Dim l_str_archivo As String = FormularioSitio.f_str_unico("foto") & ".png"
            f_obj_sql("insert into gen_archivo (eid, uid, active, fechaCreacion, id_usuario_creo, archivo, archivoBinario, tabla, idObjeto, esPrincipal, archivo_codigo, descripcion, id_tipoArchivo)" &
                      " values ('01', '', 1, now(), 1, @a, from_base64(@b), 'ter_tercero', @t, 0, '', @a, 0)", "@a", l_str_archivo,
                      "@b", "iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg==", "@t", CStr(l_int_tercero))
            Dim l_int_id As Integer = CInt(f_obj_sql("select id from gen_archivo where archivo = @a", "@a", l_str_archivo))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?t=arc&tab=ter_tercero&id=" & l_int_tercero
                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*\$imb_principal)""").Groups(1).Value)
            End Using
            Assert.True(CInt(f_obj_sql("select esPrincipal from gen_archivo where id = @i", "@i", CStr(l_int_id))) <> 0, "no quedó principal")
            Dim l_str_temporal As String = IO.Path.Combine(acceso.AyudaAcceso.f_str_carpetaSitio(), "archivos", "temp", l_int_id & "_" & l_str_archivo)
            Assert.Equal(New IO.FileInfo(l_str_temporal).Length, CLng(f_obj_sql("select length(archivoBinario) from gen_archivo where id = @i", "@i", CStr(l_int_id))))
        End Sub

        ' La pestaña de rangos de la tarifa lista cada rango con su inicio, fin y precio y guarda el precio escrito.
        <Fact>
        Public Sub Tarifa_Rangos_GuardaElPrecioDelRango()
            Dim l_int_tarifa As Integer = f_int_crearFila("cat_tarifa", "tarifa", FormularioSitio.f_str_unico("Tarifa "))
            f_obj_sql("update cat_tarifa set estrategia = 1 where estrategia is null")
            f_obj_sql("insert into cat_tarifaRango (eid, uid, active, id_tarifa, rangoInicio, rangoFin, precio) values ('01', '', 1, @t, 0, 10, 50)", "@t", CStr(l_int_tarifa))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_tarifa.aspx?id=" & l_int_tarifa
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_tarifasRango")

                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*inc_tarifasRango\$bti_aceptar)""").Groups(1).Value,
                                             New Dictionary(Of String, String) From {{Regex.Match(l_str_html, "name=""([^""]*\$txt_precio)""").Groups(1).Value, "35"}})
                Assert.Equal(35, CInt(f_obj_sql("select precio from cat_tarifaRango where id_tarifa = @t", "@t", CStr(l_int_tarifa))))

                ' el único rango, con su inicio por encima de su fin, no se guarda
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*inc_tarifasRango\$bti_aceptar)""").Groups(1).Value,
                                             New Dictionary(Of String, String) From {{Regex.Match(l_str_html, "name=""([^""]*\$txt_rangoInicio)""").Groups(1).Value, "20"},
                                                                                     {Regex.Match(l_str_html, "name=""([^""]*\$txt_precio)""").Groups(1).Value, "40"}})
            End Using
            Assert.Equal(35, CInt(f_obj_sql("select precio from cat_tarifaRango where id_tarifa = @t", "@t", CStr(l_int_tarifa))))
            Assert.Equal(0, CInt(f_obj_sql("select rangoInicio from cat_tarifaRango where id_tarifa = @t", "@t", CStr(l_int_tarifa))))
        End Sub

        ' La pestaña Detalle de un repuesto (kit) lista sus repuestos hijos y guarda la cantidad escrita.
        <Fact>
        Public Sub Repuesto_Detalle_GuardaLaCantidadDelHijo()
            Dim l_intV As New List(Of Integer)
            For Each l_str_nombre As String In {FormularioSitio.f_str_unico("Kit "), FormularioSitio.f_str_unico("Filtro ")}
                f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, @n, @n, 2, 0, 0)", "@n", l_str_nombre)
                l_intV.Add(CInt(f_obj_sql("select max(id) from cat_catalogo where catalogo = @n", "@n", l_str_nombre)))
                f_obj_sql("insert into `cat_catalogo.repuesto` (id, eid, uid, active, `catalogo.repuesto`, peso, garantiaDias, garantiaHoras, vigente, id_marca, codigoInventario) values (@id, '01', '', 1, @n, 0, 0, 0, 1, 0, @n)",
                          "@id", CStr(l_intV.Last()), "@n", l_str_nombre)
            Next
            f_obj_sql("insert into cat_detalleRepuesto (eid, uid, active, cantidad, `id_catalogo.repuesto`, `id_catalogo.repuesto_hijo`) values ('01', '', 1, 2, @p, @h)", "@p", CStr(l_intV(0)), "@h", CStr(l_intV(1)))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_catalogo_repuesto.aspx?id=" & l_intV(0)
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_detalle")

                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*inc_detalle\$bti_aceptar)""").Groups(1).Value,
                                             New Dictionary(Of String, String) From {{Regex.Match(l_str_html, "name=""([^""]*\$txt_cantidad)""").Groups(1).Value, "3"}})
            End Using
            Assert.Equal(3, CInt(f_obj_sql("select cantidad from cat_detalleRepuesto where `id_catalogo.repuesto` = @p", "@p", CStr(l_intV(0)))))
        End Sub

        ' Con tipoCargueArchivos = 0 los archivos del registro se leen de su carpeta (archivos.ascx): la grilla lista el archivo
        ' con su enlace y guarda la descripción escrita sin cambiar su nombre.
        <Fact>
        Public Sub ArchivosEnCarpeta_ListaElArchivoYGuardaSuDescripcion()
            Dim l_int_tercero As Integer = f_int_crearFila("ter_tercero", "tercero", FormularioSitio.f_str_unico("Tercero "))
            f_obj_sql("update ter_tercero set esCliente = 1, esProveedor = 0 where id = @t", "@t", CStr(l_int_tercero))
            f_obj_sql("delete from gen_config where config = 'tipoCargueArchivos'")
            f_obj_sql("insert into gen_config (eid, uid, active, config, modulo, valor, config_codigo) values ('01', '', 1, 'tipoCargueArchivos', 'general', '0', 'tipoCargueArchivos')")
            Dim l_str_carpeta As String = IO.Path.Combine(acceso.AyudaAcceso.f_str_carpetaSitio(), "archivos", "ter_tercero", CStr(l_int_tercero))
            IO.Directory.CreateDirectory(l_str_carpeta)
            IO.File.WriteAllText(IO.Path.Combine(l_str_carpeta, "acta.txt"), "texto")
            Try
                Using l_obj As New ClienteSitio()
                    Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                    Dim l_str_ruta As String = "/forms/general/formNuevo.aspx?t=arc&tab=ter_tercero&id=" & l_int_tercero
                    Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                    Assert.Contains(">acta.txt</a>", l_str_html)
                    FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, Regex.Match(l_str_html, "name=""([^""]*\$imbGuardar)""").Groups(1).Value,
                                                 New Dictionary(Of String, String) From {{Regex.Match(l_str_html, "name=""([^""]*\$txt_editar)""").Groups(1).Value, "acta firmada"}})
                End Using
                Assert.Equal("acta firmada", CStr(f_obj_sql("select descripcion from gen_archivo where tabla = 'ter_tercero' and idObjeto = @t and archivo = 'acta.txt'", "@t", CStr(l_int_tercero))))
            Finally
                f_obj_sql("delete from gen_config where config = 'tipoCargueArchivos'")
            End Try
        End Sub

        ' En la pestaña de permisos del perfil, marcar un módulo y aceptar lo asigna al perfil (seg_perfil_funcionalidad).
        <Fact>
        Public Sub PermisosPerfil_MarcarModuloYAceptar_AsignaLaFuncionalidad()
            Dim l_int_perfil As Integer = f_int_crearFila("seg_perfil", "perfil", FormularioSitio.f_str_unico("Perfil "))
            Dim l_str_sql As String = "select count(*) from seg_perfil_funcionalidad where active = 1 and id_perfil = @p and id_funcionalidad = 12"
            Assert.Equal(0, CInt(f_obj_sql(l_str_sql, "@p", CStr(l_int_perfil))))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/seg/seg_perfil.aspx?id=" & l_int_perfil

                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_menu")
                ' Nodo raíz del módulo Catálogos (gui_funcionalidad 12): su casilla es <árbol>_cs_<índice del nodo>.
                Dim l_obj_nodo As Match = Regex.Match(l_str_html, "(ctl00_cph_general_inc_menu_trv_funcionalidad)_(\d+)_txt""[^>]*>Catálogos \(")
                Assert.True(l_obj_nodo.Success, "sin el nodo Catálogos")
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_menu$btn_aceptar", New Dictionary(Of String, String) From {
                    {l_obj_nodo.Groups(1).Value & "_cs_" & l_obj_nodo.Groups(2).Value, "on"}})

                Assert.Equal(1, CInt(f_obj_sql(l_str_sql, "@p", CStr(l_int_perfil))))
            End Using
        End Sub

        ' El botón unificar de la barra (91_pestanas.sql) abre pop_unificarContacto; elegido el destino y aceptado, las
        ' referencias al contacto duplicado pasan al destino y el duplicado queda inactivo.
        <Fact>
        Public Sub Unificar_ContactoDuplicado_PasaSusReferenciasYLoDesactiva()
            Dim l_str_marca As String = FormularioSitio.f_str_unico("")
            Dim l_int_origen As Integer = f_int_crearFila("ter_contacto", "contacto", "Duplicado " & l_str_marca)
            Dim l_int_destino As Integer = f_int_crearFila("ter_contacto", "contacto", "Destino " & l_str_marca)
            f_obj_sql("insert into ter_contacto_sucursal (eid, uid, active, id_contacto, contacto_sucursal) values ('01', '', 1, @c, @m)", "@c", CStr(l_int_origen), "@m", l_str_marca)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/ter/ter_contacto.aspx?id=" & l_int_origen

                Dim l_str_html As String = l_obj.f_str_get(l_str_ruta)
                Dim l_obj_boton As Match = Regex.Match(l_str_html, "name=""([^""]*\$imb_unificar)""")
                Assert.True(l_obj_boton.Success, "sin el botón unificar")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_obj_boton.Groups(1).Value)
                Dim l_str_unificar As String = "ctl00$cph_barraHerramientas$popupInterno$ter/pop_unificarContacto.ascx$uni_unificar$"
                Assert.Contains("name=""" & l_str_unificar & "bus_Destino$drpListado""", l_str_html)
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_str_unificar & "bti_aceptar", New Dictionary(Of String, String) From {
                    {l_str_unificar & "bus_Destino$drpListado", CStr(l_int_destino)}, {l_str_unificar & "chb_eliminarOrigen", "on"}})

                Assert.Equal(l_int_destino, CInt(f_obj_sql("select id_contacto from ter_contacto_sucursal where contacto_sucursal = @m", "@m", l_str_marca)))
                Assert.False(CBool(f_obj_sql("select active from ter_contacto where id = @id", "@id", CStr(l_int_origen))))
                Assert.True(CBool(f_obj_sql("select active from ter_contacto where id = @id", "@id", CStr(l_int_destino))))
            End Using
        End Sub

        ' En un repuesto, el botón de la fila de Tarifas quita esa tarifa (queda inactiva y sale de la lista), y el de
        ' Inventario, solo en la bodega que usa localizaciones, abre sus localizaciones ("bodega|id"), que se guardan cuando
        ' suman la existencia de la bodega.
        <Fact>
        Public Sub Repuesto_QuitaLaTarifaYAbreLasLocalizacionesDeLaBodega()
            Dim l_str As String = FormularioSitio.f_str_unico("R")
            Dim l_int_rep As Integer = CInt(f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, @n, @n, 2, 0, 0); select last_insert_id()", "@n", l_str))
            f_obj_sql("insert into `cat_catalogo.repuesto` (id, eid, uid, active, `catalogo.repuesto`, peso, garantiaDias, garantiaHoras, vigente, id_marca, codigoInventario) values (@id, '01', '', 1, @n, 0, 0, 0, 1, 0, @n)", "@id", CStr(l_int_rep), "@n", l_str)
            For Each l_str_t As String In {"Dia", "Mes"}
                f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo, precioVenta) values ('01', '', 1, @n, @n, @n, 2, 0, 0, 100);" &
                          " insert into cat_tarifaCatalogo (eid, uid, active, id_catalogo_elemento, id_catalogo_tarifa, id_tipotarifa) values ('01', '', 1, @r, last_insert_id(), 1)", "@n", "Tarifa " & l_str_t & l_str, "@r", CStr(l_int_rep))
            Next
            Dim l_int_local As Integer = 0
            For Each l_int_usa As Integer In {1, 0}
                Dim l_int_bodega As Integer = CInt(f_obj_sql("insert into gen_bodega (eid, uid, active, bodega, usaLocalizacion, id_sucursal) values ('01', '', 1, @n, @u, 0); select last_insert_id()", "@n", "Bodega " & l_int_usa & l_str, "@u", CStr(l_int_usa)))
                Dim l_int_cb As Integer = CInt(f_obj_sql("insert into cat_catalogo_bodega (eid, uid, active, id_bodega, id_catalogo, existencia, existenciaMaxima, existenciaMinima, costo, disponible, enOrdenes, reservado, localizacion)" &
                                                         " values ('01', '', 1, @b, @r, 10, 20, 1, 5, 10, 0, 0, ''); select last_insert_id()", "@b", CStr(l_int_bodega), "@r", CStr(l_int_rep)))
                If l_int_usa = 1 Then l_int_local = l_int_cb
            Next
            f_obj_sql("insert into gen_localizacion (eid, uid, active, localizacion, existencia, existenciaMaxima, id_catalogo_bodega) values ('01', '', 1, @n1, 6, 12, @cb), ('01', '', 1, @n2, 4, 8, @cb)",
                      "@n1", "Estante 1" & l_str, "@n2", "Estante 2" & l_str, "@cb", CStr(l_int_local))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_catalogo_repuesto.aspx?id=" & l_int_rep

                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_tarifasRepuesto")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, f_lst_botones(l_str_html, "grv_tarifas\$ctl02\$imb_eliminar")(0))
                Assert.DoesNotContain("Tarifa Dia" & l_str, l_str_html)
                Assert.Contains("Tarifa Mes" & l_str, l_str_html)
                Assert.Equal("0,1", CStr(f_obj_sql("select group_concat(active order by id) from cat_tarifaCatalogo where id_catalogo_elemento = @r", "@r", CStr(l_int_rep))))

                l_str_html = f_str_abrirPestana(l_obj, l_str_ruta, "inc_inventario")
                Assert.Contains("<td>Bodega 0" & l_str & "</td>", l_str_html)
                Assert.Contains("<td>Bodega 1" & l_str & "</td>", l_str_html)
                Dim l_lst As List(Of String) = f_lst_botones(l_str_html, "imb_local")
                Assert.Single(l_lst)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_lst(0))
                Assert.Contains("Estante 1" & l_str, l_str_html)
                Dim l_lst_cajas As List(Of String) = Regex.Matches(l_str_html, "name=""([^""]*grd_localizaciones\$ctl\d+\$txt_existencia)""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
                Assert.Equal(2, l_lst_cajas.Count)
                Dim l_str_aceptar As String = f_lst_botones(l_str_html, "btnAceptar")(0)
                ' 5 + 4 no es la existencia (10) de la bodega: no guarda; 5 + 5 sí.
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_str_aceptar, New Dictionary(Of String, String) From {{l_lst_cajas(0), "5"}, {l_lst_cajas(1), "4"}})
                Assert.Contains("no coinciden", l_str_html)
                Assert.Equal("6,4", CStr(f_obj_sql("select group_concat(existencia order by id) from gen_localizacion where id_catalogo_bodega = @cb", "@cb", CStr(l_int_local))))
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, l_str_aceptar, New Dictionary(Of String, String) From {{l_lst_cajas(0), "5"}, {l_lst_cajas(1), "5"}})
                Assert.Equal("5,5", CStr(f_obj_sql("select group_concat(existencia order by id) from gen_localizacion where id_catalogo_bodega = @cb", "@cb", CStr(l_int_local))))
            End Using
        End Sub

        ' La pestaña Reemplazos del repuesto lista sus dos reemplazos (el más reciente primero); elegida esa fila,
        ' Eliminar la quita de la lista.
        <Fact>
        Public Sub Repuesto_Reemplazos_ListaLosDosYEliminarQuitaElElegido()
            Dim l_str As String = FormularioSitio.f_str_unico("R")
            Dim l_intV As New List(Of Integer)
            For Each l_str_n As String In {"Filtro ", "Largo ", "Corto "}
                l_intV.Add(CInt(f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, @n, @n, 2, 0, 0); select last_insert_id()", "@n", l_str_n & l_str)))
                f_obj_sql("insert into `cat_catalogo.repuesto` (id, eid, uid, active, `catalogo.repuesto`, peso, garantiaDias, garantiaHoras, vigente, id_marca, codigoInventario) values (@id, '01', '', 1, @n, 0, 0, 0, 1, 0, @n)", "@id", CStr(l_intV.Last()), "@n", l_str_n & l_str)
            Next
            f_obj_sql("insert into cat_reemplazo (eid, uid, active, fechaModificacion, `id_catalogo.repuesto`, `id_catalogo.repuesto_1`, id_tipoReemplazo) values ('01', '', 1, now(), @r, @l, 1), ('01', '', 1, now() - interval 1 day, @c, @r, 1)",
                      "@r", CStr(l_intV(0)), "@l", CStr(l_intV(1)), "@c", CStr(l_intV(2)))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_catalogo_repuesto.aspx?id=" & l_intV(0)
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_reemplazo")
                Assert.Contains(">Largo " & l_str & "<", l_str_html)
                Assert.Contains(">Corto " & l_str & "<", l_str_html)

                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", "ctl00$cph_general$inc_reemplazo$gri_reemplazos$grvLista"}, {"__EVENTARGUMENT", "Select$0"}})
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_reemplazo$bti_eliminar")
                Assert.DoesNotContain(">Largo " & l_str & "<", l_str_html)
                Assert.Contains(">Corto " & l_str & "<", l_str_html)
            End Using
        End Sub

        ' Desagrupar repuestos (botón de la barra del repuesto): en la bodega elegida el kit tiene existencia y uno de sus dos
        ' componentes no tiene registro; la ventana lista los dos componentes, ese con existencia 0.
        <Fact>
        Public Sub Repuesto_Desagrupar_ComponenteSinRegistroEnLaBodegaTieneExistenciaCero()
            Dim l_str As String = FormularioSitio.f_str_unico("D")
            Dim l_intV As New List(Of Integer)
            For Each l_str_n As String In {"Kit ", "Pastilla ", "Disco "}
                l_intV.Add(CInt(f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, @n, @n, 2, 0, 0); select last_insert_id()", "@n", l_str_n & l_str)))
                f_obj_sql("insert into `cat_catalogo.repuesto` (id, eid, uid, active, `catalogo.repuesto`, peso, garantiaDias, garantiaHoras, vigente, id_marca, codigoInventario) values (@id, '01', '', 1, @n, 0, 0, 0, 1, 0, @n)", "@id", CStr(l_intV.Last()), "@n", l_str_n & l_str)
            Next
            Dim l_int_bodega As Integer = CInt(f_obj_sql("insert into gen_bodega (eid, uid, active, bodega, usaLocalizacion, id_sucursal) values ('01', '', 1, @n, 0, 0); select last_insert_id()", "@n", "Bodega " & l_str))
            f_obj_sql("insert into cat_detalleRepuesto (eid, uid, active, `id_catalogo.repuesto`, `id_catalogo.repuesto_hijo`, cantidad) values ('01', '', 1, @k, @p, 2), ('01', '', 1, @k, @d, 1);" &
                      " insert into cat_catalogo_bodega (eid, uid, active, id_bodega, id_catalogo, existencia, disponible) values ('01', '', 1, @b, @k, 3, 3), ('01', '', 1, @b, @p, 5, 5)",
                      "@k", CStr(l_intV(0)), "@p", CStr(l_intV(1)), "@d", CStr(l_intV(2)), "@b", CStr(l_int_bodega))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_catalogo_repuesto.aspx?id=" & l_intV(0)
                Dim l_str_html As String = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_obj.f_str_get(l_str_ruta), "ctl00$cph_botones$barraHerramientas$imb_desagrupar")
                Dim l_str_bodega As String = f_lst_botones(l_str_html, "bus_bodegaDestino\$drpListado")(0)
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_str_bodega}, {"__EVENTARGUMENT", ""}, {l_str_bodega, CStr(l_int_bodega)}})
                Assert.Contains("<td>Pastilla " & l_str & "</td><td>Pastilla " & l_str & "</td><td>2</td><td>5</td>", l_str_html)
                Assert.Contains("<td>Disco " & l_str & "</td><td>Disco " & l_str & "</td><td>1</td><td>0</td>", l_str_html)
            End Using
        End Sub

        ' En un modelo de equipo, la pestaña Archivos lista los dos archivos de su carpeta (Eliminar quita uno) y la pestaña Posiciones sus dos
        ' componentes (cat_posicion), y Actualizar guarda el nombre escrito en la posición de la fila.
        <Fact>
        Public Sub Modelo_ArchivosYPosiciones_ListanLosDosYGuardanLaPosicion()
            Dim l_str As String = FormularioSitio.f_str_unico("M")
            Dim l_intV As New List(Of Integer)
            For Each l_str_n As String In {"Compresor ", "Motor ", "Bomba "}
                l_intV.Add(CInt(f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, @n, @n, 1, 0, 0); select last_insert_id()", "@n", l_str_n & l_str)))
                f_obj_sql("insert into `cat_catalogo.equipo` (id, eid, uid, active, `catalogo.equipo`, id_marca, manejaHorometro) values (@id, '01', '', 1, @n, 0, 0)", "@id", CStr(l_intV.Last()), "@n", l_str_n & l_str)
            Next
            f_obj_sql("insert into cat_posicion (eid, uid, active, `id_catalogo.equipo_equipo`, `id_catalogo.equipo_componente`, id_dimension_x, id_dimension_y, id_dimension_z, posicion) values ('01', '', 1, @m, @a, 0, 0, 0, ''), ('01', '', 1, @m, @b, 0, 0, 0, '')",
                      "@m", CStr(l_intV(0)), "@a", CStr(l_intV(1)), "@b", CStr(l_intV(2)))
            Dim l_str_carpeta As String = IO.Path.Combine(acceso.AyudaAcceso.f_str_carpetaSitio(), "archivos", "cat_catalogo_equipo", CStr(l_intV(0)))
            IO.Directory.CreateDirectory(l_str_carpeta)
            For Each l_str_archivo As String In {"manual.txt", "garantia.txt"}
                IO.File.WriteAllText(IO.Path.Combine(l_str_carpeta, l_str_archivo), "texto")
            Next
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_catalogo_equipo.aspx?id=" & l_intV(0)
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_archivos")
                Assert.Contains(">manual.txt</a>", l_str_html)
                Assert.Contains(">garantia.txt</a>", l_str_html)
                ' Eliminar en la fila de manual.txt, como lo envía el navegador (parcial de upp_archivos): la respuesta trae la grilla sin él.
                Dim l_str_eliminar As String = Regex.Match(l_str_html, ">manual.txt</a>.*?name=""([^""]*\$imbEliminar)""", RegexOptions.Singleline).Groups(1).Value
                l_str_html = l_obj.f_str_post(l_str_ruta, l_str_html, New Dictionary(Of String, String) From {{"ctl00$scm_general", "ctl00$cph_general$inc_archivos$upp_archivos|" & l_str_eliminar},
                                              {l_str_eliminar & ".x", "5"}, {l_str_eliminar & ".y", "5"}, {"__ASYNCPOST", "true"}}, True)
                Assert.DoesNotContain(">manual.txt</a>", l_str_html)
                Assert.Contains(">garantia.txt</a>", l_str_html)
                Assert.False(IO.File.Exists(IO.Path.Combine(l_str_carpeta, "manual.txt")))

                l_str_html = f_str_abrirPestana(l_obj, l_str_ruta, "inc_componente")
                Assert.Contains("<td>Bomba " & l_str & "</td>", l_str_html)
                Dim l_obj_m As Match = Regex.Match(l_str_html, "<td>Motor " & l_str & "</td>.*?name=""([^""]*\$txt_posicion)""", RegexOptions.Singleline)
                Assert.True(l_obj_m.Success, "sin la fila del motor")
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_componente$btn_actualizar", New Dictionary(Of String, String) From {{l_obj_m.Groups(1).Value, "Lado izquierdo"}})
            End Using
            Assert.Equal("Lado izquierdo", CStr(f_obj_sql("select posicion from cat_posicion where `id_catalogo.equipo_componente` = @c", "@c", CStr(l_intV(1)))))
        End Sub

        ' La pestaña Modelos del atributo, elegida la familia, marca sus dos modelos con su orden; Guardar deja el orden escrito.
        <Fact>
        Public Sub Atributo_Modelos_MarcaLosDosDeLaFamiliaYGuardaElOrden()
            Dim l_str As String = FormularioSitio.f_str_unico("A")
            Dim l_int_familia As Integer = f_int_crearFila("gen_familia", "familia", "Familia " & l_str)
            Dim l_int_seccion As Integer = f_int_crearFila("cat_seccionAtributo", "seccionAtributo", "Sección " & l_str)
            Dim l_int_atributo As Integer = f_int_crearFila("cat_atributo", "atributo", "Atributo " & l_str)
            ' Los buscadores de la familia y de la sección muestran su código; los atributos del modelo leen esVariable.
            f_obj_sql("update gen_familia set familia_codigo = familia where id = @f; update cat_seccionAtributo set id_usoSeccionAtributo = 1, seccionAtributo_codigo = seccionAtributo where id = @s;" &
                      " update cat_atributo set id_seccionAtributo = @s, id_tipoAtributo = 1, esVariable = 0 where id = @a", "@f", CStr(l_int_familia), "@s", CStr(l_int_seccion), "@a", CStr(l_int_atributo))
            Dim l_intV As New List(Of Integer)
            For Each l_str_n As String In {"Uno ", "Dos "}
                l_intV.Add(CInt(f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, @n, @n, 1, @f, 0); select last_insert_id()",
                                          "@n", l_str_n & l_str, "@f", CStr(l_int_familia))))
                f_obj_sql("insert into `cat_catalogo.equipo` (id, eid, uid, active, `catalogo.equipo`, id_marca, manejaHorometro) values (@id, '01', '', 1, @n, 0, 0);" &
                          " insert into `cat_catalogo.equipo_atributo` (eid, uid, active, id_atributo, `id_catalogo.equipo`, orden) values ('01', '', 1, @a, @id, @o)",
                          "@id", CStr(l_intV.Last()), "@n", l_str_n & l_str, "@a", CStr(l_int_atributo), "@o", CStr(l_intV.Count))
            Next
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_atributo.aspx?id=" & l_int_atributo
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_modelosEquipo")
                Dim l_str_lista As String = "ctl00$cph_general$inc_modelosEquipo$bus_familia$drpListado"
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "", New Dictionary(Of String, String) From {
                    {"__EVENTTARGET", l_str_lista}, {"__EVENTARGUMENT", ""}, {l_str_lista, CStr(l_int_familia)}})
                Assert.Equal(2, Regex.Matches(l_str_html, "grv_modelos_ctl0\d_chb_seleccionar""[^>]*checked=""checked""").Count)
                Assert.Contains("<td>Dos " & l_str & "</td>", l_str_html)

                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, "ctl00$cph_general$inc_modelosEquipo$bti_guardarModelos", New Dictionary(Of String, String) From {
                    {"ctl00$cph_general$inc_modelosEquipo$grv_modelos$ctl03$txt_orden", "7"}})
            End Using
            Assert.Equal("1,7", CStr(f_obj_sql("select group_concat(orden order by `id_catalogo.equipo`) from `cat_catalogo.equipo_atributo` where active = 1 and id_atributo = @a", "@a", CStr(l_int_atributo))))
        End Sub

        ' La pestaña Elementos del catálogo del parámetro de licencia lista sus dos elementos (lic_catalogo_parametro).
        ' Un tercero elegido en su búsqueda se suma a los dos (no los reemplaza), en columnas de catálogo legibles.
        <Fact>
        Public Sub ParametroLicencia_ElementosDelCatalogo_ListaLosDosYSumaElTercero()
            Dim l_str As String = FormularioSitio.f_str_unico("P")
            Dim l_int_parametro As Integer = f_int_crearFila("lic_parametro", "parametro", "Parámetro " & l_str)
            For Each l_str_n As String In {"Uno ", "Dos "}
                f_obj_sql("insert into lic_catalogo_parametro (eid, uid, active, id_catalogo, id_parametro) values ('01', '', 1, @c, @p)",
                          "@c", CStr(f_int_crearFila("cat_catalogo_otro", "catalogo", l_str_n & l_str)), "@p", CStr(l_int_parametro))
            Next
            Dim l_int_tercero As Integer = f_int_crearFila("cat_catalogo_otro", "catalogo", "Tres " & l_str)
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/lic/lic_parametro.aspx?id=" & l_int_parametro
                Dim l_str_html As String = sitio_pruebas.documentos.f_str_buscarYMarcar(l_obj, l_str_ruta, f_str_abrirPestana(l_obj, l_str_ruta, "inc_asignarElemCatalogo"), "ctl00$cph_general$inc_asignarElemCatalogo$bus_bumElmCata$", "Tres " & l_str, New List(Of Integer) From {l_int_tercero})
                l_str_html = l_str_html.Substring(l_str_html.IndexOf("gri_catalogos_grvLista"))
                Assert.Matches(">Catálogo</a></th><th[^>]*><a[^>]*>Código de catálogo</a></th><th[^>]*><a[^>]*>Código inventario</a></th>\s*</tr>", l_str_html)
                Assert.True({"Uno ", "Dos ", "Tres "}.All(Function(n) l_str_html.Contains(">" & n & l_str & "</td>")), "sin los tres elementos")
            End Using
        End Sub

        ' En Elementos del catálogo, un texto escrito y el botón buscar abren la ventana con el texto en su filtro y solo
        ' lo que coincide; un texto con el carácter de búsquedas múltiples (';' de la semilla, el que guarda la pantalla de
        ' parámetros) elige sus dos valores.
        <Fact>
        Public Sub ParametroLicencia_BusquedaMultiple_FiltraPorElTextoYEligeLosSeparados()
            Dim l_str As String = FormularioSitio.f_str_unico("")
            Dim l_int_parametro As Integer = f_int_crearFila("lic_parametro", "parametro", "Parámetro " & l_str)
            For Each l_str_n As String In {"a1", "a2", "b"}
                f_int_crearFila("cat_catalogo_otro", "catalogo", l_str & l_str_n)
            Next
            Const BUS As String = "ctl00$cph_general$inc_asignarElemCatalogo$bus_bumElmCata$"
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/lic/lic_parametro.aspx?id=" & l_int_parametro
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_asignarElemCatalogo")
                Dim f_str_buscar = Function(p_str_texto As String) FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, BUS & "bti_busqueda",
                                       New Dictionary(Of String, String) From {{BUS & "txt_busqueda", p_str_texto}})
                ' solo el carácter de búsquedas múltiples, sin nada elegido aún, abre la ventana (sin página de error)
                l_str_html = f_str_buscar(";")
                Assert.NotNull(FormularioSitio.f_str_valorCampo(l_str_html, "bus_bumElmCata$grd_buscar$ctl02$txt_buscar"))
                l_str_html = f_str_buscar(l_str & "a")
                Assert.Equal(l_str & "a", FormularioSitio.f_str_valorCampo(l_str_html, "bus_bumElmCata$grd_buscar$ctl02$txt_buscar"))
                Assert.True(l_str_html.Contains(l_str & "a1<") AndAlso l_str_html.Contains(l_str & "a2<") AndAlso Not l_str_html.Contains(l_str & "b<"), "la ventana no lista solo las coincidencias")
                l_str_html = f_str_buscar(l_str & "a1;" & l_str & "b")
                Assert.Equal({l_str & "a1", l_str & "b"}, FormularioSitio.f_str_valorCampo(l_str_html, BUS & "txt_busqueda").Split({" - "}, StringSplitOptions.None).OrderBy(Function(t) t))
            End Using
        End Sub

        ' En los contactos de una sucursal, Editar de una fila deja el botón editar abriendo ese contacto, y la
        ' actualización masiva lleva a los contactos marcados (no a sus vínculos) el teléfono de la sucursal.
        <Fact>
        Public Sub Sucursal_Contactos_EditarYActualizarLlevanAlContactoDeLaFila()
            Dim l_str As String = FormularioSitio.f_str_unico("C")
            Dim l_int_ter As Integer = CInt(f_obj_sql("insert into ter_tercero (eid, uid, active, tercero, esCliente, esProveedor, id_estadoTercero, id_zona) values ('01', '', 1, @n, 1, 0, 1, 0); select last_insert_id()", "@n", l_str))
            Dim l_int_suc As Integer = CInt(f_obj_sql("insert into ter_sucursal (eid, uid, active, sucursal, id_tercero, id_estadoTercero, id_zona, id_sucursal, codigorecursiva, telefono) values ('01', '', 1, @n, @t, 1, 0, 0, '', '999'); select last_insert_id()", "@n", l_str, "@t", CStr(l_int_ter)))
            Dim l_intV As New List(Of Integer)
            For Each l_str_c As String In {"Beto", "Ana"}
                l_intV.Add(CInt(f_obj_sql("insert into ter_contacto (eid, uid, active, contacto, id_tercero, id_usuario, telefono) values ('01', '', 1, @n, @t, 0, '111'); select last_insert_id()", "@n", l_str_c & l_str, "@t", CStr(l_int_ter))))
            Next
            ' Vínculos en orden inverso, para que su id no sea el del contacto de la fila.
            f_obj_sql("insert into ter_contacto_sucursal (eid, uid, active, id_contacto, id_sucursal) values ('01', '', 1, @c1, @s), ('01', '', 1, @c0, @s)", "@c1", CStr(l_intV(1)), "@c0", CStr(l_intV(0)), "@s", CStr(l_int_suc))
            Dim l_int_fila2 As Integer
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/ter/ter_sucursal.aspx?id=" & l_int_suc
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_contactosSucursal")
                l_int_fila2 = CInt(Regex.Matches(l_str_html, "lbl_idcontacto""[^>]*>(\d+)<")(1).Groups(1).Value)
                Assert.Contains(l_int_fila2, l_intV)

                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, f_lst_botones(l_str_html, "imb_editar")(1))
                Assert.Matches("inc_contactosSucursal_btn_editar""[^>]*popup_ventanaNuevo\(&#39;ter_contacto&#39;[^>]*&amp;id=" & l_int_fila2 & "&#39;", l_str_html)

                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, f_lst_botones(l_str_html, "btn_actuaCont")(0), New Dictionary(Of String, String) From {
                    {Regex.Match(l_str_html, "name=""([^""]*grv_contacto\$ctl03\$chk_actualizar)""").Groups(1).Value, "on"}})
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, f_lst_botones(l_str_html, "btn_aceptar")(0), New Dictionary(Of String, String) From {
                    {Regex.Match(l_str_html, "name=""([^""]*\$chk_tel)""").Groups(1).Value, "on"}})
            End Using
            Assert.Equal("999", CStr(f_obj_sql("select telefono from ter_contacto where id = @id", "@id", CStr(l_int_fila2))))
            Assert.Equal("111", CStr(f_obj_sql("select telefono from ter_contacto where id = @id", "@id", CStr(l_intV.First(Function(i) i <> l_int_fila2)))))
        End Sub

        ' Editar de una variable del equipo abre la ventana de edición con los registros de esa variable.
        <Fact>
        Public Sub Equipo_Variables_EditarAbreLosValoresDeLaVariable()
            Dim l_str As String = FormularioSitio.f_str_unico("V")
            Dim l_int_mod As Integer = CInt(f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, @n, @n, 1, 0, 0); select last_insert_id()", "@n", l_str))
            f_obj_sql("insert into `cat_catalogo.equipo` (id, eid, uid, active, `catalogo.equipo`, id_marca, manejaHorometro) values (@id, '01', '', 1, @n, 0, 0)", "@id", CStr(l_int_mod), "@n", l_str)
            Dim l_int_equ As Integer = CInt(f_obj_sql("insert into equ_equipo (eid, uid, active, equipo, equipo_serial, id_tercero, id_sucursal, id_equipo, `id_catalogo.equipo`) values ('01', '', 1, @n, @n, 0, 0, 0, @m); select last_insert_id()", "@n", l_str, "@m", CStr(l_int_mod)))
            For Each l_str_v As String In {"Presion|40", "Temperatura|55"}
                Dim l_str_a As String = CStr(f_obj_sql("insert into cat_atributo (eid, uid, active, atributo, id_tipoAtributo, esVariable, id_seccionAtributo, ValorMaximo, valorMinimo) values ('01', '', 1, @n, 1, 1, 0, 100, 0); select last_insert_id()", "@n", l_str_v.Split("|"c)(0) & l_str))
                f_obj_sql("insert into `cat_catalogo.equipo_atributo` (eid, uid, active, id_atributo, `id_catalogo.equipo`, orden) values ('01', '', 1, @a, @m, 1);" &
                          " insert into equ_equipoAtributo (eid, uid, active, equipoAtributo, id_atributo, id_equipo, fecha_ff) values ('01', '', 1, @v, @a, @e, now() - interval 1 day)",
                          "@a", l_str_a, "@m", CStr(l_int_mod), "@v", l_str_v.Split("|"c)(1), "@e", CStr(l_int_equ))
            Next
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/equ/equ_equipo.aspx?id=" & l_int_equ
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_variablesEquipo")

                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, f_lst_botones(l_str_html, "imb_editarVariable")(1))
                Assert.Equal({"55"}, Regex.Matches(l_str_html, "<input[^>]*value=""([^""]*)""[^>]*grd_variable\$ctl\d+\$txt_valor""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray())
            End Using
        End Sub

        ' La ventana de edición de una variable no guarda el valor de una fila a la que se le borró la fecha: la fila queda como estaba.
        <Fact>
        Public Sub Equipo_Variables_ValorSinFecha_NoCambiaLaFila()
            Dim l_str As String = FormularioSitio.f_str_unico("V")
            Dim l_int_mod As Integer = CInt(f_obj_sql("insert into cat_catalogo (eid, uid, active, catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, id_familia, id_subTipoCatalogo) values ('01', '', 1, @n, @n, @n, 1, 0, 0); select last_insert_id()", "@n", l_str))
            f_obj_sql("insert into `cat_catalogo.equipo` (id, eid, uid, active, `catalogo.equipo`, id_marca, manejaHorometro) values (@id, '01', '', 1, @n, 0, 0)", "@id", CStr(l_int_mod), "@n", l_str)
            Dim l_int_equ As Integer = CInt(f_obj_sql("insert into equ_equipo (eid, uid, active, equipo, equipo_serial, id_tercero, id_sucursal, id_equipo, `id_catalogo.equipo`) values ('01', '', 1, @n, @n, 0, 0, 0, @m); select last_insert_id()", "@n", l_str, "@m", CStr(l_int_mod)))
            Dim l_str_a As String = CStr(f_obj_sql("insert into cat_atributo (eid, uid, active, atributo, id_tipoAtributo, esVariable, id_seccionAtributo, ValorMaximo, valorMinimo) values ('01', '', 1, @n, 1, 1, 0, 100, 0); select last_insert_id()", "@n", "Presion" & l_str))
            f_obj_sql("insert into `cat_catalogo.equipo_atributo` (eid, uid, active, id_atributo, `id_catalogo.equipo`, orden) values ('01', '', 1, @a, @m, 1);" &
                      " insert into equ_equipoAtributo (eid, uid, active, equipoAtributo, id_atributo, id_equipo, fecha_ff) values ('01', '', 1, '40', @a, @e, date(now() - interval 1 day))",
                      "@a", l_str_a, "@m", CStr(l_int_mod), "@e", CStr(l_int_equ))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/equ/equ_equipo.aspx?id=" & l_int_equ
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_variablesEquipo")
                l_str_html = FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, f_lst_botones(l_str_html, "imb_editarVariable")(0))
                Dim l_str_valor As String = Regex.Match(l_str_html, "name=""([^""]*grd_variable\$ctl\d+\$)txt_valor""").Groups(1).Value
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, f_lst_botones(l_str_html, "doc/pop_editarVariables\.ascx\$imbGuardar")(0), New Dictionary(Of String, String) From {
                    {l_str_valor & "txt_valor", "45"}, {l_str_valor & "txt_fecha_ff$txt_fecha", ""}, {l_str_valor & "txt_fecha_ff$txt_hora", ""}})
            End Using
            Assert.Equal("40", CStr(f_obj_sql("select equipoAtributo from equ_equipoAtributo where id_atributo = @a", "@a", l_str_a)))
            Assert.Equal(1, CInt(f_obj_sql("select count(*) from equ_equipoAtributo where id_atributo = @a and fecha_ff = date(now() - interval 1 day)", "@a", l_str_a)))
        End Sub

        ' El botón de la fila quita el vínculo tercero-lista de precios, desde la lista (pestaña Terceros) y desde
        ' el tercero (pestaña Listas); los demás vínculos siguen activos.
        <Fact>
        Public Sub TerceroListaPrecio_EliminarDeLaFila_DesactivaSoloEseVinculo()
            Dim l_str As String = FormularioSitio.f_str_unico("L")
            Dim l_lst_listas As New List(Of Integer), l_lst_terceros As New List(Of Integer)
            For l_int_i As Integer = 1 To 2
                l_lst_listas.Add(CInt(f_obj_sql("insert into cat_listaPrecio (eid, uid, active, listaPrecio, listaPrecio_codigo, id_moneda, paraCompra, porcentajeDescuento, esPrivado) values ('01', '', 1, @n, @n, 0, 0, 0, 0); select last_insert_id()", "@n", l_int_i & l_str)))
                l_lst_terceros.Add(CInt(f_obj_sql("insert into ter_tercero (eid, uid, active, tercero, esCliente, esProveedor, id_estadoTercero, id_zona) values ('01', '', 1, @n, 1, 0, 1, 0); select last_insert_id()", "@n", l_int_i & l_str)))
            Next
            ' Vínculos (lista 1, tercero 1), (lista 1, tercero 2) y (lista 2, tercero 1).
            Dim l_str_vinculos As String = CStr(f_obj_sql("insert into ter_tercero_listaprecio (eid, uid, active, id_listaprecio, id_tercero) values ('01', '', 1, @l1, @t1), ('01', '', 1, @l1, @t2), ('01', '', 1, @l2, @t1);" &
                " select concat(min(id), ',', max(id)) from ter_tercero_listaprecio where id_listaprecio in (@l1, @l2)", "@l1", CStr(l_lst_listas(0)), "@l2", CStr(l_lst_listas(1)), "@t1", CStr(l_lst_terceros(0)), "@t2", CStr(l_lst_terceros(1))))
            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_ruta As String = "/forms/cat/cat_listaPrecio.aspx?id=" & l_lst_listas(0)
                Dim l_str_html As String = f_str_abrirPestana(l_obj, l_str_ruta, "inc_terceros")
                ' Las columnas del tercero (no las de la vista del vínculo): nombre de cada uno.
                Assert.Contains("<td>1" & l_str & "</td>", l_str_html)
                Assert.Contains("<td>2" & l_str & "</td>", l_str_html)
                Assert.DoesNotContain(">id_tercero</th>", l_str_html)
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, f_lst_botones(l_str_html, "grd_tercero\$ctl03\$imb_eliminar")(0))

                l_str_ruta = "/forms/ter/ter_tercero.aspx?id=" & l_lst_terceros(0)
                l_str_html = f_str_abrirPestana(l_obj, l_str_ruta, "inc_listaprecio")
                Assert.Contains("<td>1" & l_str & "</td>", l_str_html)
                Assert.Contains("<td>2" & l_str & "</td>", l_str_html)
                Assert.DoesNotContain(">id_listaprecio</th>", l_str_html)
                FormularioSitio.f_str_enviar(l_obj, l_str_ruta, l_str_html, f_lst_botones(l_str_html, "grd_listaprecio\$ctl02\$imb_eliminar")(0))
            End Using
            Assert.Equal("0,0,1", CStr(f_obj_sql("select group_concat(active order by id) from ter_tercero_listaprecio where id between @a and @b", "@a", l_str_vinculos.Split(","c)(0), "@b", l_str_vinculos.Split(","c)(1))))
        End Sub

    End Class

End Namespace
