Imports capadatos.samm_datos
Imports samm_logica
Imports samm_logica.enumeraciones
Imports samm_logica.Miscelanea
Imports samm_logica.Perfil
Imports samm_logica.Aplicacion
Imports website.samm_web


Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_entrada
    Inherits formularioASCX

#Region "eventos"

    Public Sub s_bus_tercero(p_bol_llenarControles As Boolean)
        f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual)
        Dim lc_obj As ter_tercero = New ter_tercero(bus_tercero_cliente.ValorSeleccionado)
        If bus_sucursal.ValorSeleccionado > 0 Then
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        Else
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        End If
        If lc_obj.a_int_id > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_sucursal.s_enlazar()
            If f_bol_usuarioHijo(web.f_int_usuarioActual) Then
                s_filtroContacto()
            Else
                s_filtroContacto("id_tercero=" & bus_tercero_cliente.ValorSeleccionado)
            End If
            busContactos.s_enlazar()
            Dim RecuperarDatosProveedor As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado,, "id", web.f_str_empresaActual("ter_tercero"))
            If RecuperarDatosProveedor.Rows.Count = 1 Then
                bus_sucursal.ValorSeleccionado = CInt(RecuperarDatosProveedor.Rows(0)("id"))
            End If
        Else
            bus_sucursal.a_str_filtroTemporal = ""
            bus_sucursal.s_enlazar()
            If f_bol_usuarioHijo(web.f_int_usuarioActual) Then
                s_filtroContacto()
            Else
                busContactos.a_str_filtroTemporal = ""
            End If
            busContactos.s_enlazar()
        End If
        If p_bol_llenarControles And a_enu_estadoFormulario = 0 Then
            s_llenarcontroles(lc_obj)
        End If
    End Sub
    Public Sub s_bus_sucursal(p_bol_llenarControles As Boolean)
        f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual)
        If bus_sucursal.ValorSeleccionado > 0 Then
            Dim lc_obj As ter_sucursal = New ter_sucursal(bus_sucursal.ValorSeleccionado)

            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            Else
                busContactos.a_str_parametros = "&ter=" & lc_obj.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado
            End If
            If p_bol_llenarControles And Me.a_enu_estadoFormulario = 0 Then s_llenarcontroles(lc_obj)

            Dim dtt_contactosSuc As DataTable = ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & bus_sucursal.ValorSeleccionado,, "id_contacto", web.f_str_empresaActual("ter_contacto"))

            If dtt_contactosSuc.Rows.Count > 0 Then
                If f_bol_usuarioHijo(web.f_int_usuarioActual) Then
                    s_filtroContacto("id in(" & f_str_campoToComas(dtt_contactosSuc, "id_contacto", ",") & ")")
                Else
                    s_filtroContacto("id in (" & f_str_campoToComas(dtt_contactosSuc, "id_contacto", ",") & ")")
                End If
                    If a_enu_estadoFormulario = 0 And a_int_idRegistroSeleccionado = 0 Then busContactos.ValorSeleccionado = dtt_contactosSuc.Rows(0)("id_contacto")
                busContactos.s_enlazar()
            End If
        End If

    End Sub

    Protected Sub bus_prioridadDocumento_seleccionar(sender As Object, e As System.EventArgs) Handles bus_prioridadDocumento.seleccionar
        If a_enu_estadoFormulario = 0 Then
            fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> #12:00:00 AM#, fec_fecha_fh.FechaSeleccionada, web.f_dta_fechaConfigurada), New equ_equipo)
        End If
    End Sub

    Private Function f_dat_fechaLimite(p_int_idPrioridad As Integer, p_dat_fecha As Date) As Date
        Dim lc_obj As New doc_prioridadDocumento(p_int_idPrioridad, web.f_int_usuarioActual)
        f_dat_fechaLimite = p_dat_fecha.AddHours(lc_obj.a_int_tiempoRespuesta)
    End Function

    'Me sirve para precargar la información cuando sea una solicitud sola o en compras.
    Public Sub s_precargarInfo()
        Dim lc_objBase As New doc_documento(Request.QueryString("src"))
        Dim DocumentoPrioridad As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & New doc_prioridadDocumento(lc_objBase.a_int_id_prioridadDocumento).a_str_prioridadDocumento_codigo & "' and id_tipodocumento=" & CType(DirectCast(Page, FormularioDocumento).tipoDocumento, Byte),,, web.f_str_empresaActual("doc_prioridadDocumento"))
        If DocumentoPrioridad.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = DocumentoPrioridad.Rows(0)(0)
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If

        Dim documentoOT As doc_documento_ot = Nothing
        rbl_esPorAjuste.SelectedValue = 0
        bus_documento.ValorSeleccionado = CInt(Request.QueryString("src"))
        bus_moneda.ValorSeleccionado = lc_objBase.a_int_id_moneda
        Select Case CType(New doc_documento(Request.QueryString("src")).a_int_id_tipodocumento, enu_tipoDocumento)
            Case enu_tipoDocumento.SOLICITUD
                Dim lc_objsol As New doc_documento_solicitud(lc_objBase.a_int_id)
                bus_tercero_cliente.ValorSeleccionado = lc_objBase.a_int_id_tercero_cliente
                s_bus_tercero(False) 'Reseteo 
                bus_sucursal.ValorSeleccionado = lc_objsol.a_int_id_sucursal
                txt_telefonoEntrega.Text = lc_objsol.a_str_telefono
                txt_direccionEntrega.Texto = lc_objsol.a_str_direccion
            Case enu_tipoDocumento.OT
                documentoOT = New doc_documento_ot(lc_objBase.a_int_id)
                bus_tercero_cliente.ValorSeleccionado = lc_objBase.a_int_id_tercero_cliente
                If documentoOT.a_bol_enTaller Then
                    bus_subtipoDocumento.ValorSeleccionado = 14 'Coloco la opcion de en taller 
                    bus_sucursal.ValorSeleccionado = documentoOT.a_int_id_sucursal
                    bus_sucursal.s_enlazar()
                    bus_tercero_cliente.s_enlazar()
                    bus_subtipoDocumento.s_enlazar()

                    s_bus_tercero(True) 'Si es en taller tengo que actualizar la información
                    s_bus_sucursal(True)
                Else

                    s_bus_tercero(False) 'Reseteo 

                    bus_subtipoDocumento.s_enlazar()
                    bus_sucursal.ValorSeleccionado = documentoOT.a_int_id_sucursal
                    txt_telefonoEntrega.Text = documentoOT.a_str_telefono
                    txt_direccionEntrega.Texto = documentoOT.a_str_direccionUbicacion
                End If

                txt_solicitante.Text = documentoOT.a_str_contacto

            Case enu_tipoDocumento.COTIZACION
                Dim lc_objCot As New doc_documento_cotizacion(lc_objBase.a_int_id)
                bus_tercero_cliente.ValorSeleccionado = lc_objBase.a_int_id_tercero_cliente

                s_bus_tercero(False) 'Reseteo 

                bus_sucursal.ValorSeleccionado = lc_objCot.a_int_id_sucursal
            Case enu_tipoDocumento.REQUISICION
                Dim lc_objReq As New doc_documento_requisicion(lc_objBase.a_int_id)
                bus_tercero_cliente.ValorSeleccionado = lc_objBase.a_int_id_tercero_cliente

                s_bus_tercero(False) 'Reseteo 
                bus_sucursal.ValorSeleccionado = lc_objReq.a_int_id_sucursal
                txt_solicitante.Text = lc_objReq.a_str_solicitante
                txt_asunto.Text = lc_objReq.a_str_asunto
                txt_telefonoEntrega.Text = lc_objReq.a_str_telefonoEntrega
                txt_direccionEntrega.Texto = lc_objReq.a_str_direccionEntrega

            Case enu_tipoDocumento.ORDEN_COMPRA
                Dim lc_objOC As New doc_documento_ordenCompra(lc_objBase.a_int_id)

                bus_tercero_cliente.ValorSeleccionado = lc_objBase.a_int_id_tercero_cliente
                s_bus_tercero(False) 'Reseteo 
                txt_solicitante.Text = lc_objOC.a_str_solicitante
                txt_asunto.Text = lc_objOC.a_str_asunto
                txt_telefonoEntrega.Text = lc_objOC.a_str_telefonoEntrega
                txt_direccionEntrega.Texto = lc_objOC.a_str_direccionEntrega
        End Select
        Dim lc_dttOrigen As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" & CType(enu_tipoDocumento.DOCUMENTO_ENTRADA, Byte) & " AND id_subtipoDocumento_origen=" & lc_objBase.a_int_id_subtipoDocumento & " AND id_estadotipoDocumento_origen=" & lc_objBase.a_int_id_estadoTipoDocumento,, "id_subtipodocumento_destino as id_destino", web.f_str_empresaActual("doc_flujodocumento"))
        bus_subtipoDocumento.a_str_filtros = "id in (" & f_str_campoToComas(lc_dttOrigen, "id_destino", ",") & ")"
        If lc_dttOrigen.Rows.Count > 0 Then
            If lc_dttOrigen.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = CInt(lc_dttOrigen.Rows(0)("id_destino"))
            Else

                If Request.QueryString("st") <> "" Then
                    bus_subtipoDocumento.a_str_filtroTemporal = "id=" & CInt(Request.QueryString("st"))
                    bus_subtipoDocumento.s_enlazar()
                    bus_subtipoDocumento.ValorSeleccionado = Request.QueryString("st")
                Else
                    If CType(New doc_documento(Request.QueryString("src")).a_int_id_tipodocumento, enu_tipoDocumento) = enu_tipoDocumento.OT AndAlso New doc_documento_ot(Request.QueryString("src")).a_bol_enTaller Then
                        bus_subtipoDocumento.ValorSeleccionado = 14 'En taller 

                    ElseIf lc_dttOrigen.Select("id_destino not in(" & 14 & ")").Length > 0 Then
                        bus_subtipoDocumento.ValorSeleccionado = lc_dttOrigen.Select("id_destino not in(" & 14 & ")")(0)("id_destino")
                    Else
                        bus_subtipoDocumento.ValorSeleccionado = 6 'Documento en Servicio 
                    End If
                End If
            End If
        Else
            bus_subtipoDocumento.ValorSeleccionado = 6 'Documento en Servicio 
        End If
        fec_fechaSugerida_fh.FechaSeleccionada = lc_objBase.a_dat_fechaSugerida_fh

        'Si el tercero o sucursal esta inhabilitado no se deben borrar en el formulario
        If documentoOT Is Nothing Or (Not documentoOT Is Nothing AndAlso Not documentoOT.a_bol_enTaller) Then
            bus_tercero_cliente.ValorSeleccionado = lc_objBase.a_int_id_tercero_cliente
        End If

        bus_tercero_proveedor.ValorSeleccionado = lc_objBase.a_int_id_tercero_proveedor
        Dim lc_dttContactos As DataTable = doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" & CInt(Request.QueryString("src")),, "id_contacto", web.f_str_empresaActual("doc_documento_contacto"))

        busContactos.ValorSeleccionado = f_str_campoToComas(lc_dttContactos, "id_contacto", ",")

        'Si es una OT hay una solapa de contactos y necesito que solo la pueda cargar para orden de trabajo
        If CType(New doc_documento(Request.QueryString("src")).a_int_id_tipodocumento, enu_tipoDocumento) <> enu_tipoDocumento.OT Then
            busContactos_seleccionar(Nothing, Nothing)
        End If


    End Sub

    Protected Sub busContactos_seleccionar(sender As Object, e As System.EventArgs) Handles busContactos.seleccionar
        If busContactos.ValorSeleccionado <> "" Then
            If Me.a_int_idRegistroSeleccionado = 0 And Me.a_enu_estadoFormulario = 0 Then
                Me.s_llenarcontroles(New ter_contacto(busContactos.ValorSeleccionado.Split(",")(0)))
            End If
        End If
    End Sub

    Public Sub s_llenarcontroles(p_obj As ter_contacto)
        With p_obj
            txt_telefonoEntrega.Text = .a_str_telefono
            txt_solicitante.Text = .a_str_contacto
            txt_direccionEntrega.Texto = .a_str_Direccion
        End With
    End Sub

    Protected Sub bus_sucursal_seleccionar(sender As Object, e As System.EventArgs) Handles bus_sucursal.seleccionar
        s_bus_sucursal(Me.a_int_idRegistroSeleccionado = 0)
    End Sub

    Public Sub s_llenarcontroles(p_obj As ter_tercero)
        With p_obj
            txt_solicitante.Text = .a_str_contacto
            txt_direccionEntrega.Texto = .a_str_direccion
            txt_telefonoEntrega.Text = .a_str_telefono
        End With
        If txt_solicitante.Text = "" Then 'Intentaré consultar información del contacto
            Dim dtt_contacto As DataTable = ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & Me.bus_tercero_cliente.ValorSeleccionado,,, web.f_str_empresaActual("ter_contacto"))
            If dtt_contacto.Rows.Count > 0 Then
                txt_solicitante.Text = Convert.ToString(dtt_contacto.Rows(0)("contacto"))
                txt_direccionEntrega.Texto = Convert.ToString(dtt_contacto.Rows(0)("direccion"))
                txt_telefonoEntrega.Text = Convert.ToString(dtt_contacto.Rows(0)("telefono"))
            End If
        End If
    End Sub

    Public Sub s_llenarcontroles(p_obj As ter_sucursal)
        With p_obj
            bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero
            txt_direccionEntrega.Texto = .a_str_Direccion
            txt_telefonoEntrega.Text = .a_str_telefono
        End With
    End Sub


#End Region

#Region "Funciones"

    'Me lo voy a quitar porque en te 2.0 tenemos que dejar colocar una fecha arbitraria y dejar como fecha de cierre. así la pueda crear sin colocar estado de cierre. 
    Protected Sub s_esconderCampoFechaCierre()
        If a_enu_estadoFormulario = 1 Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else
            If fec_fechaCierre_ff.FechaSeleccionada <> #1/1/1900# And fec_fechaCierre_ff.FechaSeleccionada <> Nothing And (a_enu_estadoFormulario = 0 Or a_enu_estadoFormulario = 2) Then
                lbl_fechaCierre_ff.Visible = True
                fec_fechaCierre_ff.Visible = True
            Else
                lbl_fechaCierre_ff.Visible = False
                fec_fechaCierre_ff.Visible = False
            End If
        End If
    End Sub

    Private Sub s_habilitarCalculoFechaLimite()
    End Sub

    Private Sub s_estrategiaDocumento()

        Dim str_estrategia As String = ""
        Dim lc_prioridad As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & enu_tipoDocumento.DOCUMENTO_ENTRADA,, "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", web.f_str_empresaActual())
        For Each ln_prioridad As DataRow In lc_prioridad.Rows
            str_estrategia &= ",'" & ln_prioridad("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(ln_prioridad("estrategiaPrioridad"))) & "'"
        Next
        If str_estrategia <> "" Then
            str_estrategia = "[" & str_estrategia.Remove(0, 1) & "]"
            Me.Page.ClientScript.RegisterStartupScript(Me.Page.GetType, "vectorEstrategia", " estrategia = " & str_estrategia & ";", True)
        End If
    End Sub

    Private Sub s_filtroContacto(Optional p_str_filtro As String = "")
        If p_str_filtro = "" Then
            Dim idTercero As Integer = f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual)
            'Aqui uso el perfil de cliente .
            busContactos.a_str_filtroTemporal = "((seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)or id_usuario=0) and id_tercero=" & idTercero & ") OR (seg_usuario_id_perfil<>3 and id_usuario>0) and id_tercero=" & idTercero
        Else
            busContactos.a_str_filtroTemporal = p_str_filtro
        End If
        busContactos.s_enlazar()
    End Sub
#End Region
End Class

End Namespace
