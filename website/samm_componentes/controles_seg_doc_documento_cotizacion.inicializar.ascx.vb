' Sets up the quotation document form and builds branch filter strings. s_inicializarControles
' fills each label from resource files and sets each numeric textbox's allowed decimal separator
' from the current culture. It also configures the lookup controls' filters, display fields,
' editability and client scripts, then binds them in a fixed order. Some filters depend on the
' third party linked to the authenticated user, the form state and whether the user is a child
' user. s_filtro_sucural_cliente returns a filter expression on a caller-given column that limits
' branches by the current user's role.
Imports capadatos
Imports capadatos.samm_datos
Imports samcore
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion
    Inherits formularioASCX

#Region "Metodos Generador"
    ''' <summary>
    ''' Runs the whole setup in sequence: required-field setup first, then captions, then lookup
    ''' configuration. Each lookup's filter or field list is assigned before that lookup's s_enlazar
    ''' call, and s_cambiarEstadoControles runs last, after the contact filter is decided.
    ''' </summary>
    Public Sub s_inicializarControles()
        camposRequeridosObligatoriosCoti()
        ' Third party tied to the current user in the current company; when it is greater than
        ' zero, the equipment and client lookups are narrowed to it further down.
        Dim idTercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())

        lbl_documento_cotizacion.Text = Resources.res_metadata.doc_documento_cotizacion_documento_cotizacion
        lbl_version.Text = Resources.res_metadata.doc_documento_cotizacion_version
        lbl_validez.Text = Resources.res_metadata.doc_documento_cotizacion_validez
        lbl_contacto.Text = Resources.res_metadata.doc_documento_cotizacion_contacto
        lbl_cargo.Text = Resources.res_metadata.doc_documento_cotizacion_cargo
        lbl_encabezado.Text = Resources.res_metadata.doc_documento_cotizacion_encabezado
        lbl_condiciones.Text = Resources.res_metadata.doc_documento_cotizacion_condiciones
        lbl_notas.Text = Resources.res_metadata.doc_documento_cotizacion_notas
        ' This caption is looked up by key string, and the key comes from the expense table's
        ' entries rather than a quotation one.
        lbl_usuarioAsignado.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_id_usuario_asignado")
        lbl_esAIU.Text = Resources.res_metadata.doc_documento_cotizacion_esaiu
        lbl_procentajeA.Text = Resources.res_metadata.doc_documento_cotizacion_procentajea
        ' The allowed character is the culture's currency decimal separator, so a culture using
        ' "," accepts "1,5" here. Only in that comma case is the pulsaNumero keypress script also
        ' attached. Each numeric field below repeats this same pair of steps.
        ftb_procentajeA.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_procentajeA.ValidChars = "," Then
            txt_procentajeA.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_procentajeI.Text = Resources.res_metadata.doc_documento_cotizacion_procentajei
        ftb_procentajeI.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_procentajeI.ValidChars = "," Then
            txt_procentajeI.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_procentajeU.Text = Resources.res_metadata.doc_documento_cotizacion_procentajeu
        ftb_procentajeU.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_procentajeU.ValidChars = "," Then
            txt_procentajeU.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_valorA.Text = Resources.res_metadata.doc_documento_cotizacion_valora
        ftb_valorA.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_valorA.ValidChars = "," Then
            txt_valorA.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_valorI.Text = Resources.res_metadata.doc_documento_cotizacion_valori
        ftb_valorI.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_valorI.ValidChars = "," Then
            txt_valorI.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_valorU.Text = Resources.res_metadata.doc_documento_cotizacion_valoru
        ftb_valorU.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_valorU.ValidChars = "," Then
            txt_valorU.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_cotizacion_id_sucursal
        lbl_id_equipo.Text = Resources.res_metadata.doc_documento_cotizacion_id_equipo
        lbl_id_usuario_asesor.Text = Resources.res_metadata.doc_documento_cotizacion_id_usuario_asesor

        lbl_documento_codigo.Text = Resources.res_metadata.doc_documento_documento_codigo

        lbl_subtotal.Text = Resources.res_metadata.doc_documento_subtotal
        ftb_subtotal.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_subtotal.ValidChars = "," Then
            txt_subtotal.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_descuento.Text = Resources.res_metadata.doc_documento_descuento
        ftb_descuento.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_descuento.ValidChars = "," Then
            txt_descuento.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_iva.Text = Resources.res_metadata.doc_documento_iva
        ftb_iva.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_iva.ValidChars = "," Then
            txt_iva.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_total.Text = Resources.res_metadata.doc_documento_total
        ftb_total.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_total.ValidChars = "," Then
            txt_total.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_costo.Text = Resources.res_metadata.doc_documento_costo
        ftb_costo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_costo.ValidChars = "," Then
            txt_costo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_rentabilidad.Text = Resources.res_metadata.doc_documento_rentabilidad
        ftb_rentabilidad.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_rentabilidad.ValidChars = "," Then
            txt_rentabilidad.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_trm.Text = Resources.res_metadata.doc_documento_trm
        ' The general TRM label and the quotation TRM label show the same resource text.
        lbl_cot_trm.Text = Resources.res_metadata.doc_documento_trm
        ftb_trm.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_trm.ValidChars = "," Then
            txt_trm.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_fechaSugerida_fh.Text = Resources.res_metadata.doc_documento_fechasugerida_fh
        lbl_fechaCierre_ff.Text = Resources.res_metadata.doc_documento_fechacierre_ff
        lbl_fechaLimite_fh.Text = Resources.res_metadata.doc_documento_fechalimite_fh
        lbl_id_subtipoDocumento.Text = Resources.res_metadata.doc_documento_id_subtipodocumento
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_id_documento.Text = Resources.res_metadata.doc_documento_id_documento
        lbl_id_tercero_proveedor.Text = Resources.res_metadata.doc_documento_id_tercero_proveedor
        lbl_id_prioridadDocumento.Text = Resources.res_metadata.doc_documento_id_prioridaddocumento
        lbl_id_moneda.Text = Resources.res_metadata.doc_documento_id_moneda
        lbl_id_estadoTipoDocumento.Text = Resources.res_metadata.doc_documento_id_estadotipodocumento
        lbl_id_motivoestado.Text = Resources.res_metadata.doc_documento_id_motivoestado

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        ' The filter embeds the enum's integer value, so the states offered are only those whose
        ' id_tipoDocumento equals the quotation document type.
        bus_estadoTipoDocumento.a_str_filtros = "id_tipoDocumento=" & CInt(samm_logica.enu_tipoDocumento.documento_cotizacion)

        'Tabla Documento
        bus_subtipoDocumento.a_str_filtros = MyBase.f_str_obtenerFiltroDocumento(samm_logica.enu_tipoDocumento.documento_cotizacion)
        ' Subtype is bound right after its filter is built by the base class for the quotation
        ' type.
        bus_subtipoDocumento.s_enlazar()
        bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & CInt(samm_logica.enu_tipoDocumento.documento_cotizacion)
        ' The adviser lookup shows the name and user columns; it is bound only after the
        ' commercial component is initialised.
        bus_usuario_asesor.a_str_campo = "nombre,usuario"
        bus_tercero_cliente.a_bln_habilitaEdicion = True
        bus_sucursal.a_bln_habilitaEdicion = True
        bus_equipo.a_bln_habilitaEdicion = True

        'inicializar controles componente proceso
        txt_prefijo.Style("text-align") = "right"

        'inicializar controles componente comercial
        inicializarControles_Comercial()

        bus_usuario_asesor.s_enlazar()
        'definir los controles que necesitan postBack
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        ' In creation state the prefix and hour-limit targets are blanked and the priority lookup
        ' does not post back. In any other state, whatever values these properties already hold
        ' are kept.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.creacion Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
            bus_prioridadDocumento.a_bol_postBack = False
        End If
        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"
        lbl_email.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_cotizacion_email")
        lbl_telefono.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_cotizacion_telefono")
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        ' A linked third party takes precedence. For example, idTercero 42 gives the equipment
        ' filter "id_tercero=42 and " plus the branch filter from f_str_filtroSucursal, and limits
        ' the client lookup to "id=42".
        If idTercero > 0 Then
            bus_equipo.a_str_filtros = "id_tercero=" & idTercero & " and " & Me.f_str_filtroSucursal("id_sucursal")
            bus_tercero_cliente.a_str_filtros = "id=" & idTercero
        Else
            ' Without a linked third party, a selected branch above zero narrows equipment to that
            ' branch; otherwise equipment falls back to the user's branch filter.
            If bus_sucursal.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtros = "id_sucursal = " & bus_sucursal.ValorSeleccionado()
            Else
                bus_equipo.a_str_filtros = Me.f_str_filtroSucursal("id_sucursal")
            End If

        End If
        ' The branch lookup is bound after its tree recursion was switched off.
        bus_sucursal.s_enlazar()
        s_cambiarEstadoControles()
        ' Changing the currency runs the TRMmostrar client function with the newly selected value.
        bus_moneda.a_str_onClientDropChange = "TRMmostrar(this.value);"

        ' Child users get the contact filter applied through s_filtroContacto with an empty
        ' argument; other users have the temporary contact filter cleared.
        If Aplicacion.f_bol_usuarioHijo(web.f_int_usuarioActual()) Then
            s_filtroContacto("")
        Else
            busContactos.a_str_filtroTemporal = ""
        End If
        s_cambiarEstadoControles()
    End Sub

#End Region

    ''' <summary>
    ''' Builds a branch filter on p_str_columna according to who is logged in. Clients and
    ''' commercial cargos delegate to FabricaUsuario's user object. Administrative cargos get a list
    ''' of branch ids from the associated clients. Any other non-client cargo gets an empty string.
    ''' </summary>
    Private Function s_filtro_sucural_cliente(p_str_columna As String) As String
        Dim l_str_filtro As String = ""
        Dim esCliente As Boolean = web.f_bln_esCliente
        ' The company is passed on only when ter_sucursal is a multi-company table; otherwise an
        ' empty string is sent.
        Dim l_str_empresaActual As String = IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, "")
        Dim l_int_cliente As Integer = web.f_int_clienteAutenticado

        If Not esCliente Then
            ' The user's cargo record decides which branch rule applies to non-client users.
            Dim l_seg_usuario As New seg_usuario(web.f_int_usuarioActual(), web.f_str_empresaActual())
            Dim l_seg_cargo As New seg_cargo(l_seg_usuario.a_int_id_cargo, web.f_str_empresaActual())

            If l_seg_cargo.a_bol_esAdministrativo Then
                ' This starting value is replaced whenever the branch query returns rows. When the
                ' query returns none, it is never copied into the result, and the
                ' associated-clients expression itself is returned.
                Dim l_str_filtro_Aux = " 1 =1"

                l_str_filtro = " " & samm_logica.Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual(), "id_tercero")
                l_str_filtro = If(l_str_filtro Is Nothing, "", l_str_filtro)

                'busqueda help data
                Dim l_dtt_sucurales As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales(l_str_filtro, "id", "distinct id", web.f_str_empresaActual())
                If l_dtt_sucurales.Rows.Count > 0 Then
                    ' The ids are joined with commas; for example, ids 3 and 7 with column
                    ' "id_sucursal" give "id_sucursal in (3,7)".
                    l_str_filtro_Aux = p_str_columna & " in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_sucurales, "id", ",") & ")"
                    If l_str_filtro_Aux <> "" Then
                        l_str_filtro = l_str_filtro_Aux
                    End If
                End If

            ElseIf l_seg_cargo.a_bol_esComercial Then
                ' Commercial cargos use the same FabricaUsuario rule as clients, passing esCliente
                ' as false.
                l_str_filtro = FabricaUsuario.f_obtenerUsuario.f_str_filtroSucursal(p_str_columna, esCliente, web.f_int_usuarioActual(), l_str_empresaActual, l_int_cliente)
            End If
        Else
            l_str_filtro = FabricaUsuario.f_obtenerUsuario.f_str_filtroSucursal(p_str_columna, esCliente, web.f_int_usuarioActual(), l_str_empresaActual, l_int_cliente)
        End If


        ' The result may be empty, a bare associated-clients expression or an "in" list, depending
        ' on which branch above ran.
        Return l_str_filtro
    End Function
End Class
End Namespace
