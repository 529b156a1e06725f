Imports System.Data.Common
Imports System.Net
Imports System.Text.RegularExpressions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Xunit

Namespace sitio_pruebas.pantallas

    ''' <summary>
    ''' Las pantallas del menú del inicio: cada una se abre como la abre el usuario, por el enlace del menú
    ''' (/servicios/img/rdrmnu.aspx?rdr=&lt;url&gt;&amp;func=&amp;col=), y muestra su propio formulario, sin acabar en la página de
    ''' error (actualizacion.htm) ni en el ingreso.
    ''' Fuera de la lista, porque no pueden abrir aquí:
    ''' El menú no ofrece /forms/equ/equ_alquiler.aspx ni /forms/gen/gen_diaFestivo.aspx: su formulario no está en el código (los
    ''' días festivos se llevan en /forms/gen/diaFestivo.aspx, que sí está en la lista).
    ''' - /forms/gen/empresa.aspx: el tope de empresas sale de la licencia (num_empresas), que el servicio de licencias
    '''   rechaza siempre; la verificación de licencia sigue en vigor.
    ''' - /forms/gen/gen_impuesto.aspx, /forms/doc/doc_documento_entrada.aspx: buscan sus
    '''   pestañas con los valores de samm_logica.enu_tipoFuncionalidad (Tab/Control/tab = 3, seccion = 1), al revés que la
    '''   semilla y que las demás pantallas de tabla (pantalla 3, pestaña 1): no encuentran su formulario.
    ''' - /forms/equ/equ_campana.aspx, /forms/doc/doc_flujoDocumento.aspx, /forms/gas/gas_gasto.aspx,
    '''   /forms/doc/doc_documento_requisicion.aspx, /forms/doc/doc_documento_cotizacion.aspx, /forms/seg/asignarTurnos.aspx,
    '''   /forms/doc/documentoComentario.aspx: abren en
    '''   una base nueva, pero abren por su cuenta el registro de la tabla cuando hay uno solo (o pintan las programaciones /
    '''   los comentarios que haya), y las filas que otras pruebas insertan por SQL dejan vacías columnas que esos formularios
    '''   leen: según el orden de las pruebas la pantalla falla por datos ajenos, no por ella.
    ''' - /forms/ort/ort_reporteTecnico.aspx: con un solo reporte técnico lo abre y su pestaña usa Control.ValidateRequestMode,
    '''   que el System.Web de Mono 6.8 no tiene.
    ''' Dos pantallas piden configuración que una base nueva no trae; el caso la crea antes de abrirlas:
    ''' - cierreMasivoOT: los estados de OT desde los que un flujo (doc_flujoDocumento) lleva al estado cerrado (CER); sin
    '''   ninguno el filtro de estados queda vacío y buscarOT.f_str_filtro no puede recortarlo.
    ''' - doc_documento_ordenCompra: un subtipo de orden de compra; sin ninguno la lista de subtipos queda vacía y el formulario
    '''   lee su texto seleccionado.
    ''' </summary>
    Public Class PruebasPantallas

        Private Shared ReadOnly m_obj_bloqueo As New Object
        Private Shared m_dic_menu As Dictionary(Of String, String)

        ''' <summary>Enlaces del menú del inicio del administrador: página (sin consulta) -> valor de rdr tal como está en el enlace.</summary>
        Private Shared Function f_dic_menu() As Dictionary(Of String, String)
            SyncLock m_obj_bloqueo
                If m_dic_menu Is Nothing Then
                    Using l_obj As New ClienteSitio()
                        Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                        Dim l_str_html As String = l_obj.f_str_get("/")
                        Assert.Equal("/forms/general/inicio.aspx", l_obj.f_str_rutaFinal())
                        Dim l_dic As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                        For Each l_obj_m As Match In Regex.Matches(l_str_html, "rdrmnu\.aspx\?rdr=([^""']*)")
                            Dim l_str_rdr As String = WebUtility.HtmlDecode(l_obj_m.Groups(1).Value)
                            l_dic(l_str_rdr.Split("&"c)(0)) = l_str_rdr
                        Next
                        m_dic_menu = l_dic
                    End Using
                End If
                Return m_dic_menu
            End SyncLock
        End Function

        Private Shared Function f_obj_ejecutar(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Object
            Dim l_obj_bd As Database = DatabaseFactory.CreateDatabase("samm2008")
            Using l_obj_comando As DbCommand = l_obj_bd.GetSqlStringCommand(p_str_sql)
                For l_int_i As Integer = 0 To p_objV_pares.Length - 2 Step 2
                    l_obj_bd.AddInParameter(l_obj_comando, CStr(p_objV_pares(l_int_i)), If(TypeOf p_objV_pares(l_int_i + 1) Is Integer, DbType.Int32, DbType.String), p_objV_pares(l_int_i + 1))
                Next
                Return l_obj_bd.ExecuteScalar(l_obj_comando)
            End Using
        End Function

        Private Shared Function f_int_ejecutar(ByVal p_str_sql As String, ByVal ParamArray p_objV_pares() As Object) As Integer
            Dim l_obj As Object = f_obj_ejecutar(p_str_sql, p_objV_pares)
            Return If(l_obj Is Nothing OrElse IsDBNull(l_obj), 0, CInt(l_obj))
        End Function

        ''' <summary>Estado nuevo (código único) del tipo de documento; devuelve su id.</summary>
        Private Shared Function f_int_estadoNuevo(ByVal p_int_tipo As Integer, ByVal p_str_codigo As String, ByVal p_int_orden As Integer) As Integer
            f_obj_ejecutar("insert into doc_estadoTipoDocumento (eid, active, id_tipoDocumento, estadoTipoDocumento_codigo, estadoTipoDocumento, orden, editaDocumento, color) values ('01', 1, @tipo, @codigo, @codigo, @orden, 0, '00AA00')",
                           "@tipo", p_int_tipo, "@codigo", p_str_codigo, "@orden", p_int_orden)
            Return f_int_ejecutar("select max(id) from doc_estadoTipoDocumento where estadoTipoDocumento_codigo = @codigo and id_tipoDocumento = @tipo", "@codigo", p_str_codigo, "@tipo", p_int_tipo)
        End Function

        ''' <summary>La configuración que la pantalla necesita para abrir (ver arriba), creada por la prueba.</summary>
        Private Shared Sub s_prepararDatos(ByVal p_str_pagina As String)
            Dim l_str_unico As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
            Select Case p_str_pagina
                Case "/forms/doc/cierreMasivoOT.aspx"
                    ' estado cerrado de la OT (tipo 2) si no lo hay, y un estado propio que lleva a él
                    ' (el primero por orden, el mismo que toma Documento.f_int_estadoDocumento)
                    Dim l_int_cerrado As Integer = f_int_ejecutar("select id from doc_estadoTipoDocumento where estadoTipoDocumento_codigo = 'CER' and id_tipoDocumento = 2 and active = 1 order by orden, id")
                    If l_int_cerrado = 0 Then l_int_cerrado = f_int_estadoNuevo(2, "CER", 90)
                    Dim l_int_origen As Integer = f_int_estadoNuevo(2, "P" & l_str_unico, 50)
                    f_obj_ejecutar("insert into doc_flujoDocumento (eid, active, flujoDocumento, flujoDocumento_codigo, id_estadoTipoDocumento_origen, id_estadoTipoDocumento_resultado," &
                                   " id_subtipoDocumento_origen, id_subtipoDocumento_destino, replicarAtributos, restrictivo, replicarComentario, replicarItems, replicarItemsActividades)" &
                                   " values ('01', 1, @nombre, @nombre, @origen, @resultado, 0, 0, 0, 0, 0, 0, 0)",
                                   "@nombre", "P" & l_str_unico, "@origen", l_int_origen, "@resultado", l_int_cerrado)
                Case "/forms/doc/doc_documento_ordenCompra.aspx"
                    ' subtipo de orden de compra (tipo 7)
                    f_obj_ejecutar("insert into doc_subtipoDocumento (eid, active, id_tipoDocumento, subtipoDocumento, subtipoDocumento_codigo, prefijo, consecutivo) values ('01', 1, 7, @codigo, @codigo, @codigo, 1)",
                                   "@codigo", "O" & l_str_unico)
            End Select
        End Sub

        <Theory>
        <InlineData("/forms/alq/alq_despachoEquipos.aspx", "")>
        <InlineData("/forms/alq/alq_DevolucionEquipos.aspx", "")>
        <InlineData("/forms/alq/alq_tarifas.aspx", "")>
        <InlineData("/forms/alq/Configuracion.aspx", "")>
        <InlineData("/forms/alq/despachoagil.aspx", "")>
        <InlineData("/forms/alq/devolverEquipos.aspx", "")>
        <InlineData("/forms/alq/liquidacionAlquiler.aspx", "")>
        <InlineData("/forms/alq/liquidacionMasiva.aspx", "")>
        <InlineData("/forms/alq/produccion.aspx", "")>
        <InlineData("/forms/cat/cat_atributo.aspx", "")>
        <InlineData("/forms/cat/cat_catalogo_actividad.aspx", "")>
        <InlineData("/forms/cat/cat_catalogo_equipo.aspx", "")>
        <InlineData("/forms/cat/cat_catalogo_otro.aspx", "")>
        <InlineData("/forms/cat/cat_catalogo_producto.aspx", "")>
        <InlineData("/forms/cat/cat_catalogo_repuesto.aspx", "")>
        <InlineData("/forms/cat/cat_catalogo_tempario.aspx", "")>
        <InlineData("/forms/cat/cat_dimension.aspx", "")>
        <InlineData("/forms/cat/cat_listaPrecio.aspx", "")>
        <InlineData("/forms/cat/cat_marca.aspx", "")>
        <InlineData("/forms/cat/cat_pruebaCheckList.aspx", "")>
        <InlineData("/forms/cat/cat_reemplazo.aspx", "")>
        <InlineData("/forms/cat/cat_sistema.aspx", "")>
        <InlineData("/forms/cat/cat_subtipoCatalogo.aspx", "")>
        <InlineData("/forms/cat/cat_tarifa.aspx", "")>
        <InlineData("/forms/cat/cat_tipoCatalogo.aspx", "")>
        <InlineData("/forms/cnt/cnt_contrato.aspx", "")>
        <InlineData("/forms/cnt/cnt_contratoDetalleVisita.aspx", "")>
        <InlineData("/forms/cnt/cnt_periodoContrato.aspx", "")>
        <InlineData("/forms/cnt/cnt_tipoContrato.aspx", "")>
        <InlineData("/forms/cnt/cronogramaMantenimientoLight.aspx", "")>
        <InlineData("/forms/com/com_comision.aspx", "")>
        <InlineData("/forms/dis/dis_estadoEvento.aspx", "")>
        <InlineData("/forms/dis/dis_evento.aspx", "")>
        <InlineData("/forms/dis/dis_motivoEvento.aspx", "")>
        <InlineData("/forms/dis/dis_obra.aspx", "")>
        <InlineData("/forms/doc/cambioEstadoMasivoDocumentos.aspx", "")>
        <InlineData("/forms/doc/cierreMasivoDocumentos.aspx", "")>
        <InlineData("/forms/doc/cierreMasivoOT.aspx", "")>
        <InlineData("/forms/doc/doc_centroCosto.aspx", "")>
        <InlineData("/forms/doc/doc_condicion.aspx", "")>
        <InlineData("/forms/doc/doc_documento_alquiler.aspx", "")>
        <InlineData("/forms/doc/doc_doc_documento_gasto.aspx", "")>
        <InlineData("/forms/doc/doc_documento_ordenCompra.aspx", "")>
        <InlineData("/forms/doc/doc_documento_ot.aspx", "")>
        <InlineData("/forms/doc/doc_documento_salida.aspx", "")>
        <InlineData("/forms/doc/doc_documento_solicitud.aspx", "")>
        <InlineData("/forms/doc/doc_documento_traslado.aspx", "")>
        <InlineData("/forms/doc/doc_evaluacion.aspx", "")>
        <InlineData("/forms/doc/doc_formaPago.aspx", "")>
        <InlineData("/forms/doc/doc_incoterm.aspx", "")>
        <InlineData("/forms/doc/doc_medioSolicitud.aspx", "")>
        <InlineData("/forms/doc/doc_opcion.aspx", "")>
        <InlineData("/forms/doc/doc_opcionCondicion.aspx", "")>
        <InlineData("/forms/doc/doc_tipoPendiente.aspx", "")>
        <InlineData("/forms/doc/firmarReportes.aspx", "")>
        <InlineData("/forms/doc/incentivos.aspx", "")>
        <InlineData("/forms/equ/equ_equipo.aspx", "")>
        <InlineData("/forms/equ/equ_estadoEquipo.aspx", "")>
        <InlineData("/forms/equ/equ_falla.aspx", "")>
        <InlineData("/forms/equ/equ_prestamo.aspx", "")>
        <InlineData("/forms/equ/horometros.aspx", "")>
        <InlineData("/forms/gas/gas_registroGastos.aspx", "")>
        <InlineData("/forms/gen/diaFestivo.aspx", "")>
        <InlineData("/forms/gen/familia.aspx", "")>
        <InlineData("/forms/gen/gen_accesosSamm.aspx", "")>
        <InlineData("/forms/gen/gen_bodega.aspx", "")>
        <InlineData("/forms/gen/gen_envioCorreo.aspx", "")>
        <InlineData("/forms/gen/gen_familia.aspx", "")>
        <InlineData("/forms/gen/gen_moneda.aspx", "")>
        <InlineData("/forms/gen/gen_registroEnvio.aspx", "")>
        <InlineData("/forms/gen/gen_tipoArchivo.aspx", "")>
        <InlineData("/forms/gen/gen_unidad.aspx", "")>
        <InlineData("/forms/gen/gen_zona.aspx", "")>
        <InlineData("/forms/gen/maestros.aspx", "")>
        <InlineData("/forms/general/auditoria.aspx", "")>
        <InlineData("/forms/general/cambiarclave.aspx", "")>
        <InlineData("/forms/general/query.aspx", "")>
        <InlineData("/forms/general/ubicacionTecnicos.aspx", "")>
        <InlineData("/forms/gui/gui_ayuda.aspx", "")>
        <InlineData("/forms/gui/gui_bloqueHome.aspx", "")>
        <InlineData("/forms/gui/gui_campoTexto.aspx", "")>
        <InlineData("/forms/gui/gui_detalleBloqueHome.aspx", "")>
        <InlineData("/forms/gui/gui_recursoMantenimiento.aspx", "")>
        <InlineData("/forms/gui/gui_recursos.aspx", "/forms/gui/gui_recursoMantenimiento.aspx")>
        <InlineData("/forms/gui/gui_textoDefecto.aspx", "")>
        <InlineData("/forms/lic/lic_licencia.aspx", "")>
        <InlineData("/forms/lic/lic_parametro.aspx", "")>
        <InlineData("/forms/ort/ort_departamentoSolicitud.aspx", "")>
        <InlineData("/forms/ort/ort_motivoCancelacion.aspx", "")>
        <InlineData("/forms/ort/rep_indicador.aspx", "")>
        <InlineData("/forms/rep/rep_campoReporte.aspx", "")>
        <InlineData("/forms/rep/rep_categoria.aspx", "")>
        <InlineData("/forms/rep/rep_indicador.aspx", "")>
        <InlineData("/forms/rep/rep_indicadorSM.aspx", "")>
        <InlineData("/forms/rep/rep_opcionReporte.aspx", "")>
        <InlineData("/forms/rep/rep_reporte.aspx", "")>
        <InlineData("/forms/sadmin/keys.aspx", "")>
        <InlineData("/forms/seg/seg_cargo.aspx", "")>
        <InlineData("/forms/seg/seg_grupo.aspx", "")>
        <InlineData("/forms/seg/seg_perfil.aspx", "")>
        <InlineData("/forms/seg/seg_usuario.aspx", "")>
        <InlineData("/forms/tax/tax_nivelTax.aspx", "")>
        <InlineData("/forms/ter/ter_cargoContacto.aspx", "")>
        <InlineData("/forms/ter/ter_contacto.aspx", "")>
        <InlineData("/forms/ter/ter_estadoTercero.aspx", "")>
        <InlineData("/forms/ter/ter_naturalezaTercero.aspx", "")>
        <InlineData("/forms/ter/ter_sector.aspx", "")>
        <InlineData("/forms/ter/ter_sucursal.aspx", "")>
        <InlineData("/forms/ter/ter_tercero.aspx", "")>
        Public Sub PantallaDelMenu_AbreSuFormulario(ByVal p_str_pagina As String, ByVal p_str_paginaFinal As String)
            Dim l_str_rdr As String = Nothing
            Assert.True(f_dic_menu().TryGetValue(p_str_pagina, l_str_rdr), "el menú no tiene " & p_str_pagina)
            If p_str_paginaFinal = "" Then p_str_paginaFinal = p_str_pagina
            s_prepararDatos(p_str_pagina)

            Using l_obj As New ClienteSitio()
                Assert.StartsWith("ok|", l_obj.f_str_crearTicket())
                Dim l_str_html As String = l_obj.f_str_get("/servicios/img/rdrmnu.aspx?rdr=" & l_str_rdr)

                Assert.Equal(200, l_obj.a_int_estado)
                Assert.NotEqual("/forms/publica/actualizacion.htm", l_obj.f_str_rutaFinal())
                Assert.NotEqual("/forms/publica/login.aspx", l_obj.f_str_rutaFinal())
                Assert.Equal(p_str_paginaFinal, l_obj.f_str_rutaFinal(), StringComparer.OrdinalIgnoreCase)
                ' la página pintó su propio formulario, que vuelve a ella misma
                Dim l_str_nombre As String = p_str_paginaFinal.Substring(p_str_paginaFinal.LastIndexOf("/"c) + 1)
                Assert.Matches("<form [^>]*action=""(\./)?" & Regex.Escape(l_str_nombre) & "[""?]", l_str_html)
            End Using
        End Sub

        ' El menú no lleva a pantallas cuyo formulario (~/controles/formsV/<tabla>.ascx) no está en el código.
        <Theory>
        <InlineData("/forms/equ/equ_alquiler.aspx")>
        <InlineData("/forms/gen/gen_diaFestivo.aspx")>
        Public Sub Menu_NoOfrecePantallasSinFormulario(ByVal p_str_pagina As String)
            Assert.False(f_dic_menu().ContainsKey(p_str_pagina), "el menú ofrece " & p_str_pagina)
        End Sub

    End Class

End Namespace
