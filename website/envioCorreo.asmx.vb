Imports System.Web.Services
Imports capadatos

<System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class envioCorreo
    Inherits System.Web.Services.WebService
    ''' <summary>
    ''' Filled by enviarCorreosMasivamente and read after EndInvoke in the same request.
    ''' </summary>
    Private t_str_mensaje As String = ""
    ' Define a delegate that matches the signature of the method to be invoked
    Delegate Sub delegate_enviarCorreo(ByVal p_str_resultadoAutenticacion As String, ByVal p_uid As String, ByVal p_eid As String, ByVal p_int_idUsuarioLogueado As Integer, ByVal p_bln_enviarReqAct As Boolean)

    <System.Web.Services.WebMethod(EnableSession:=True)>
    Public Function enviarCorreoAlquileres(ByVal p_str_tipoPeticion As String) As String
        Dim t_str_resultado As String = ""
        Dim t_str_eid As String = samm_web.web.f_str_empresaActual()
        Dim t_str_licencia As String = samm_web.web.f_str_licencia(True)
        If p_str_tipoPeticion = "1" Then
            Dim t_dtt_respuesta As New DataTable("Table")
            t_dtt_respuesta.Columns.Add("mensaje")
            t_dtt_respuesta.Columns.Add("estaEnviando")
            t_dtt_respuesta.Rows.Add()
            'verificar si en algun momento se cayo el proceso y no actualizo la variableGlobal que es tomada como valor de control para las consultas
            If (Application("envioCorreo") Is Nothing Or (Not Application("envioCorreo") Is Nothing AndAlso Application("envioCorreo").IsCompleted)) Then
                ' With no send in progress, any leftover running id is discarded so status queries
                ' do not report it.
                Application("id_registroEnvioActual") = Nothing
                t_dtt_respuesta.Rows(0).Item("mensaje") = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_noEnviandoCorreosMasivos")
                t_dtt_respuesta.Rows(0).Item("estaEnviando") = False
                'verificar que no hay mensajes pendientes de envio
                Dim t_dtt_detalleRegistroFaltantes As DataTable = consultarCorreosFaltantes("")
                ' The columns were added without a type, so these values are strings. The
                ' comparison with 0 relies on late-bound conversion.
                If t_dtt_detalleRegistroFaltantes.Rows(0).Item("id_registroEnvioSupFaltante") = 0 And t_dtt_detalleRegistroFaltantes.Rows(0).Item("id_registroEnvioActFaltante") = 0 Then
                    t_dtt_respuesta.Rows(0).Item("estaEnviando") = True
                End If

            Else
                ' During a throttling pause the current detail id is replaced by the waiting text.
                If Not (Application("enTiempoEspera") = True) Then
                    t_dtt_respuesta.Rows(0).Item("mensaje") = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_enviandoCorreosMasivos1") & " " & Application("id_registroEnvioActual") & " | " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_enviandoCorreosMasivos2") & " " & Application("id_detalleRegistroEnvio")
                Else
                    t_dtt_respuesta.Rows(0).Item("mensaje") = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_enviandoCorreosMasivos1") & " " & Application("id_registroEnvioActual") & " | " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_enviandoCorreosInformativoEspera")
                End If

                'en esta linea se obtiene el estaEnviando que se utiliza solo en actualizarPrestamos(), y es para saber si debe mostrar o no el mensaje de envios en progreso
                t_dtt_respuesta.Rows(0).Item("estaEnviando") = True
            End If

            t_str_resultado = New samcore.Serializar().Serialize(t_dtt_respuesta)
        ElseIf p_str_tipoPeticion.Split("-"c)(0) = "2" Then 'Se ejecuta cuando se indica que se desea enviar los correos
            If (Application("envioCorreo") Is Nothing Or (Not Application("envioCorreo") Is Nothing AndAlso Application("envioCorreo").IsCompleted)) Then
                Dim t_bln_enviarCorreosActualizados As Boolean = True
                Dim t_str_resultadoAutenticacion As String = ""
                ' This is the session user by default. It is replaced by the authenticated user
                ' only when updated sends are requested.
                Dim t_int_idUsuarioLogeado As Integer = samm_web.web.f_int_usuarioActual()

                'valide si la peticion contiene el parametro false que indica que no se debe realizar el envio de actualizados
                If (p_str_tipoPeticion.Contains("-") AndAlso p_str_tipoPeticion.Split("-"c)(1) = "0") Then
                    ' "2-0" turns off updated sends. "2" or "2-1" keeps them on. The Contains
                    ' check prevents reading a second part that does not exist.
                    t_bln_enviarCorreosActualizados = False
                Else
                    ' Any non-empty authentication result makes enviarCorreosMasivamente skip
                    ' sending (Case Else) and return that text as the message.
                    t_str_resultadoAutenticacion = New samm_web.web().str_autenticarXcodigo(
                "enviocorreo",
                "01")
                    'con la autenticacion obtenemos el credencial del usuario que se envia para realizar el envio de los correos 
                    t_int_idUsuarioLogeado = New samm_web.web().str_buscar_idUsuarioAutenticado(
                "enviocorreo",
                "01")
                End If

                'se ejecuta el metodo asincrono para realizar el envio de correos
                Dim delEnviarCorreo As New delegate_enviarCorreo(AddressOf determinarEnviosCorreo)

                Dim aResult As IAsyncResult = delEnviarCorreo.BeginInvoke(t_str_resultadoAutenticacion, t_str_licencia, t_str_eid, t_int_idUsuarioLogeado, t_bln_enviarCorreosActualizados, Nothing, Nothing) ' Call the delegate async
                ' EndInvoke blocks this web request until determinarEnviosCorreo returns and
                ' rethrows any exception it raised. Application("envioCorreo") is therefore set
                ' only after the whole send has finished.
                delEnviarCorreo.EndInvoke(aResult) ' Wait for the async call to finish

                ' When the async call is finished its result is stored in the global variable.
                ' The global variable indicates that the async is finished and allows to do another async call
                If aResult.IsCompleted Then
                    ' Mark the async request as completed (allow another async call to this method)
                    Application("envioCorreo") = aResult

                    ' An empty message means no send error or authentication text was collected.
                    If t_str_mensaje = "" Then
                        t_str_resultado = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_enviandoCorreosInformativoNo")
                    Else
                        t_str_resultado = t_str_mensaje
                    End If
                End If
            Else
                ' A previous send is still stored as not completed, so no new one is started.
                t_str_resultado = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_enviandoCorreosInformativoSi")
            End If
        End If

        ' Returns "" for any request type other than "1" or one starting with "2".
        Return t_str_resultado
    End Function

    ''' <summary>
    ''' Runs inside the delegate and keeps sending until no pending record is reported.
    ''' </summary>
    Public Sub determinarEnviosCorreo(ByVal p_str_resultadoAutenticacion As String,
                                    ByVal p_uid As String,
                                    ByVal p_eid As String,
                                    ByVal p_int_idUsuarioLogueado As Integer,
                                    ByVal p_bln_enviarReqAct As Boolean)
        Dim t_dtt_detalleRegistroFaltantes As DataTable = Nothing

        ' The query runs again on every pass, so records left pending by the previous pass are
        ' resumed. The loop exits only when both ids come back 0.
        Do
            'Se consultan los correos faltantes de enviar
            t_dtt_detalleRegistroFaltantes = consultarCorreosFaltantes("")
            'si el valor de la principal es diferente de cero debe ejecutar si la propiedad de enviarReqAct es verdadera se realiza el envio de correos reqAct
            If (p_bln_enviarReqAct Or (t_dtt_detalleRegistroFaltantes.Rows(0).Item("id_registroEnvioSupFaltante") > 0 And t_dtt_detalleRegistroFaltantes.Rows(0).Item("id_registroEnvioActFaltante") > 0)) Then
                'Se ejecuta el proceso de envio de correos faltantes
                enviarCorreosMasivamente(
                          p_str_resultadoAutenticacion,
                          p_uid,
                          p_eid,
                          p_int_idUsuarioLogueado,
                          t_dtt_detalleRegistroFaltantes.Rows(0).Item("id_registroEnvioSupFaltante"), t_dtt_detalleRegistroFaltantes.Rows(0).Item("id_registroEnvioActFaltante"))
            End If
        Loop Until (t_dtt_detalleRegistroFaltantes.Rows(0).Item("id_registroEnvioSupFaltante") = 0 And t_dtt_detalleRegistroFaltantes.Rows(0).Item("id_registroEnvioActFaltante") = 0)
    End Sub

    ''' <remarks>
    ''' PASOS REALIZADOS PARA ENVIAR LOS CORREOS DE LA ESTRATEGIA 7 (Mantenimiento, temprano,tardio...)
    '''1. OBTENER EL ÚLTIMO REGISTRO ENVIO POR LA REGLA ACTUAL (gen_registroEnvio -> id_envioCorreo = regla actual)
    '''2. OBTENER LOS ÚLTIMOS DETALLES DE REGISTROS DE ENVIO (gen_detalleRegistroEnvio -> id_registroEnvio = último registro obtenido en paso 1)
    ''' </remarks>
    Public Sub enviarCorreosMasivamente(ByVal p_str_resultadoAutenticacion As String,
                                        ByVal p_uid As String,
                                        ByVal p_eid As String,
                                        ByVal p_int_idUsuarioLogueado As Integer,
                                        ByVal p_int_enviarReqSup As Integer,
                                        ByVal p_int_enviarReqAct As Integer)


        ' This local shadows the field of the same name. Its final text is merged into the field
        ' at the end.
        Dim t_str_mensaje As String = "" 'texto a enviar en el Correo
        Dim t_int_cantidadEnviosPorRegla As Integer = 0 'contador de correos enviados por cada regla
        Dim t_int_cantidadEnviosReintento As Integer = 0
        Dim t_str_error As String = ""
        Dim s_objetoCorreo As samm_logica.samm_notificacion.Correo

        'ESTE BLOQUE DE AUTENTICACION EVITA QUE SE EJECUTE DOS PROCESOS EN SIMULTANEO
        'Y SOLO SE PERMITE EL PROCESO DE AUTENTICAR EL PROCESO DE ENVIO
        'SI SE ENVIA UN RESULTADO DE AUTENTICACION DEBE ACTUALIZAR EL ESTADO DE ESTE PROCESO CON ESTE 
        'CONTROL PUEDE LIMITAR LA EJECUCION DEL PROCESO 
        Select Case p_str_resultadoAutenticacion
            ' Sending runs only when the authentication result is empty.
            Case ""
                s_objetoCorreo = New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, "01")

                'OBTENER TODAS LOS DATOS NECESARIOS PARA LA REQ Y EL PROCESO DE ENVIO MASIVO
                Dim t_dtt_respuestaEnvioCorreo As DataTable = samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(
                    "estrategia>0 and envioCorreo_codigo like '7%'",
                    "",
                    "id,envioCorreo,estrategia,envioCorreo_codigo,tabla,id_reporte,correoAdicional,plantillaAdjunto,cantidadMensajes,tiempo_por_mensajes,cantidadReintento,id_remitenteCorreo",
                    "01")

                'PASO 1
                For Each envio As DataRow In t_dtt_respuestaEnvioCorreo.Rows
                    Dim t_dtt_respuesta As DataTable = Nothing
                    Dim t_str_mensajeInicio As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_envioCorreo_inicioEnvioMasivo")
                    Dim t_bln_puedeReintentar As Boolean = False 'control de reintento
                    Dim t_int_id_registroEnvio As Integer = 0
                    Dim t_int_id_registroEnvio_estaEjecutandose As Integer = 0
                    Dim t_int_id_registroEnvioSuperior As Integer = 0
                    Dim t_int_id_usuario As Integer = p_int_idUsuarioLogueado
                    Dim t_bln_validadoLimiteReintento As Boolean = True

                    ' Each rule runs once and then again while the record asks for a retry. The
                    ' counter checked against cantidadReintento is declared outside the rule loop,
                    ' so retries of earlier rules count toward later ones. With cantidadReintento
                    ' = 2 and no earlier retries, a rule runs at most 3 passes.
                    Do
                        'validacion de correos enviados masivos en caso de ser un reintento se debe utiizar el id_registroEnvio anterior para buscar los ultimos detalles de registro enviados 
                        If (envio.Item("envioCorreo_codigo").ToString.Contains("7_")) Then
                            'Preguntamos si la bandera de reintento es verdadera si es asi, tomamos el id_registro de envio actual como id_registro superior
                            If t_bln_puedeReintentar Then
                                ' On a retry, the record just processed becomes the parent of the
                                ' new record that receives the remaining details.
                                t_int_id_registroEnvioSuperior = t_int_id_registroEnvio
                            End If
                            'verificamos si existe la peticion de enviarReqAct, si es existe indica que el id_registroEnvioSuperior tiene faltantes de envio y hay que enviar primero los faltantes de esta linea gen_registroEnvio.id
                            If p_int_enviarReqSup > 0 And p_int_enviarReqAct > 0 And t_bln_puedeReintentar = False Then
                                t_str_error = s_objetoCorreo.f_str_actualizarRegistroEnvio(t_int_id_registroEnvio, False, t_int_id_usuario, p_eid)
                                ' While resuming, the parent id is shown as the running record,
                                ' but details are read and updated on the child record.
                                t_int_id_registroEnvio_estaEjecutandose = p_int_enviarReqSup
                                Application("id_registroEnvioActual") = t_int_id_registroEnvio_estaEjecutandose
                                t_int_id_registroEnvio = p_int_enviarReqAct
                                Dim objRegistroEnvio = New samm_datos.gen_registroEnvio(t_int_id_registroEnvio, t_int_id_usuario)
                                If objRegistroEnvio.a_int_id_envioCorreo = envio.Item("id") Then
                                    t_dtt_respuesta = samm_datos.gen_detalleRegistroEnvio.f_dttgen_detalleRegistroEnvios(
                            "active = 1 and enviado = 0 and enviar = 1 and id_registroEnvio = " & t_int_id_registroEnvio,
                            "",
                            "idObjeto as id, email",
                            p_eid)
                                Else
                                    t_bln_validadoLimiteReintento = False
                                End If

                            Else
                                'PASO 2
                                'Se determina la tabla que se debe consultar se utiliza una estructura condicional para determinar que hacer en caso de que no exista registro de envio o si ya se tiene creado
                                t_dtt_respuesta = samm_datos.tablas.f_dtt_ejecutarcomando("select * from " & envio.Item("tabla"))
                                ' An empty table name sets an error, which skips steps 3 and 4 for
                                ' this pass.
                                If envio.Item("tabla") <> "" Then
                                    'registrar envio de correos
                                    t_str_error = s_objetoCorreo.f_str_registrarEnvioCorreo(
                               t_str_mensajeInicio,
                               envio.Item("tabla"),
                               False,
                               envio.Item("id"),
                               t_int_id_registroEnvio_estaEjecutandose,
                               t_int_id_usuario,
                               p_uid,
                               p_eid)
                                Else
                                    t_str_error = "Tabla de la regla esta vacia"
                                End If
                                'ASIGNAR VALOR A ID_REGISTROENVIO
                                Dim t_dtt_registroEnvio As DataTable = samm_datos.gen_registroEnvio.f_dttgen_registroEnvios(
                              "active = 1 and id_envioCorreo = " & envio.Item("id") & " ",
                              " id DESC  ",
                              " TOP 1 id ", p_eid)

                                ' The newest active record of the rule is taken as the one just
                                ' registered. It is read only when registration returned no error.
                                If t_dtt_registroEnvio.Rows.Count > 0 And t_str_error = "" Then
                                    t_int_id_registroEnvio = t_dtt_registroEnvio.Rows(0).Item("id")

                                    ' On retries the running id shown to clients stays the first
                                    ' record of the rule.
                                    If Not t_bln_puedeReintentar Then
                                        t_int_id_registroEnvio_estaEjecutandose = t_int_id_registroEnvio
                                        Application("id_registroEnvioActual") = t_int_id_registroEnvio_estaEjecutandose
                                    End If
                                End If


                                'PASO 3
                                If t_str_error = "" Then
                                    'Insertar en el detalle los correos a enviar
                                    t_str_error = s_objetoCorreo.f_str_insertarCorreosRegistroEnvio(
                                           t_dtt_respuesta,
                                           t_int_id_registroEnvio,
                                           t_int_id_usuario,
                                           p_uid,
                                           p_eid,
                                           t_int_id_registroEnvioSuperior
                                        )

                                    'Consultar los correos del envio
                                    t_dtt_respuesta = samm_datos.gen_detalleRegistroEnvio.f_dttgen_detalleRegistroEnvios(
                             "active = 1 and id_registroEnvio = " & t_int_id_registroEnvio,
                             "",
                             "idObjeto as id, email",
                             p_eid)
                                End If

                            End If

                        End If
                        'PASO 4
                        'Verificamos que no se genere error como consecuencia de configuracion fallida.
                        If t_str_error = "" Then
                            If t_bln_validadoLimiteReintento AndAlso t_dtt_respuesta.Rows.Count > 0 Then
                                For Each detalle As DataRow In t_dtt_respuesta.Rows 'Hacer por DataTable de correo
                                    'Verificar si es un envio de correo de la estrategia 7 para ejecutar los tiempos de espera
                                    If (envio.Item("envioCorreo_codigo").ToString.Contains("7_") AndAlso ((t_int_cantidadEnviosPorRegla Mod envio.Item("cantidadMensajes") = 0) And (t_int_cantidadEnviosPorRegla <> 0))) Then
                                        'Realiza el control del tiempo de envio de mensajes
                                        Dim t_tme_tiempoInicio As DateTime = TimeOfDay
                                        Dim t_bln_validadoTiempo As Boolean = False
                                        ' This wait keeps the request thread busy until
                                        ' tiempo_por_mensajes minutes ("n" in DateAdd) have
                                        ' passed. With cantidadMensajes = 50 and
                                        ' tiempo_por_mensajes = 2, it pauses 2 minutes before
                                        ' sends 51, 101 and so on. There is no pause before the
                                        ' first send, because the counter is not 0 only after it,
                                        ' and cantidadMensajes must not be 0 for 7_ rules.
                                        While t_bln_validadoTiempo = False
                                            ' Request "1" reads this flag to show the waiting
                                            ' message instead of the current detail id.
                                            Application("enTiempoEspera") = True
                                            If TimeOfDay >= DateAdd("n", envio.Item("tiempo_por_mensajes"), t_tme_tiempoInicio) Then
                                                t_bln_validadoTiempo = True
                                                Application("enTiempoEspera") = Nothing
                                            End If
                                        End While
                                    End If

                                    t_int_cantidadEnviosPorRegla = t_int_cantidadEnviosPorRegla + 1

                                    'envio de correos
                                    'En caso de que el envioCorreo sea diferente de 0 se envia el correo y las normar y en caso de que sea 0 quiere decir que solo envia el correo para las estrategias de cartera y mantenimiento
                                    If Not (envio.Item("id_reporte") = "0") Then
                                        Dim t_arl_listaDeDocAdjunto As New ArrayList
                                        'Genera las constancias a enviar
                                        Dim t_doc_documento As New samm_datos.doc_documento(
                                        detalle("id"),
                                        1
                                        )
                                        'Generar el pdf y guardarlo en el server
                                        Dim t_str_pathReporteGenerado As String = ""
                                        'Genera el reporte de pdf y devuelve el path donde fue guardado
                                        t_str_pathReporteGenerado = samm_web.web.f_str_pathReporte(
                                         t_doc_documento,
                                         envio.Item("id_reporte")
                                         )

                                        Dim listaDocumentoAdjunto(0 To 0) As String
                                        listaDocumentoAdjunto(0) = t_str_pathReporteGenerado
                                        t_str_mensaje += s_objetoCorreo.f_strenviarCorreoAlquileres(envio, detalle.Item("id"),
                                                         "01",
                                                         t_int_id_registroEnvio,
                                                         Nothing,
                                                         listaDocumentoAdjunto,
                                                         Nothing,
                                                         "")
                                    Else
                                        ' Only this branch publishes the detail being sent for the
                                        ' progress message.
                                        Application("id_detalleRegistroEnvio") = detalle.Item("id")
                                        'enviar el correo
                                        t_str_mensaje = s_objetoCorreo.f_strenviarCorreoAlquileres(envio, detalle.Item("id"),
                                    "01",
                                                         t_int_id_registroEnvio,
                                                         Nothing,
                                                         Nothing,
                                                         Nothing,
                                                         ""
                                                       )
                                    End If
                                    'Marcar el detalle como enviado
                                    'Solo entra en este if si es una regla de mantenimiento y si el correo se envio o no 
                                    If (envio.Item("envioCorreo_codigo").ToString.Contains("7_")) Then
                                        ' enviado/enviar decide whether a detail is picked up
                                        ' again. Sent details get enviado=True and enviar=False.
                                        ' Failed details with an address keep enviar=True, so the
                                        ' "enviado = 0 and enviar = 1" filters find them on a
                                        ' retry or a resume. Failed details with no address get
                                        ' enviar=False and are never retried.
                                        Dim t_bln_enviado As Boolean
                                        Dim t_bln_enviar As Boolean
                                        If t_str_mensaje = "" Then
                                            t_bln_enviado = True
                                            t_bln_enviar = False
                                        Else
                                            t_bln_enviado = False
                                            t_str_error = s_objetoCorreo.f_str_actualizarRegistroEnvio(t_int_id_registroEnvio, True, t_int_id_usuario, p_eid)
                                            If samm_logica.Miscelanea.f_bol_esDBNULL(detalle("email").GetType) Or detalle("email") = "" Then
                                                t_bln_enviar = False
                                                t_str_mensaje += samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_registroEnvio_errorAplicacion") & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_registroEnvio_errorDestinatarioNullVacio")
                                            Else
                                                t_bln_enviar = True
                                            End If

                                        End If
                                        'Solo Actualiza si ya se ha ejecutado el ciclo y no puede reintentar o no. 
                                        t_str_error = s_objetoCorreo.f_str_actualizarDetalleRegistroEnvio(detalle.Item("id"), t_int_id_registroEnvio, t_str_mensaje, t_bln_enviado, t_bln_enviar, t_int_id_usuario, p_eid)
                                    End If
                                Next
                            End If

                            'Se verifica si el envioCorreo actual es el ciclico de mantenimiento
                            If (envio.Item("envioCorreo_codigo").ToString.Contains("7_")) Then
                                ' The record is loaded again after the pass to read the retry flag
                                ' set during sending.
                                Dim objRegistroEnvio = New samm_datos.gen_registroEnvio(t_int_id_registroEnvio, t_int_id_usuario)
                                If objRegistroEnvio.a_bol_reintentar Then
                                    t_str_mensajeInicio = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_envioCorreo_reintentoEnvioMasivo")
                                    t_bln_puedeReintentar = True
                                    t_int_cantidadEnviosReintento = t_int_cantidadEnviosReintento + 1
                                    ' Resetting the per-rule counter makes throttling start over
                                    ' on each retry pass.
                                    t_int_cantidadEnviosPorRegla = 0
                                Else
                                    t_bln_puedeReintentar = False
                                End If
                            End If
                        End If

                    Loop Until t_bln_puedeReintentar = False Or t_int_cantidadEnviosReintento > envio.Item("cantidadReintento")
                Next

                ' Clearing the running id stops request "1" and the status table from reporting a
                ' record as executing.
                Application("id_registroEnvioActual") = Nothing
                ' Se adiciona el mensaje del registro de envios
            Case Else
                ' Nothing is sent on this path, and the authentication text becomes the result.
                t_str_mensaje = p_str_resultadoAutenticacion
        End Select
        ' Only the last value of t_str_error reaches the field, because each step overwrites it.
        Me.t_str_mensaje += t_str_mensaje
        Me.t_str_mensaje += t_str_error
        ' This is cleared on both Select paths as well.
        Application("id_registroEnvioActual") = Nothing
    End Sub

    ''' <summary>
    ''' True enables session state, as in enviarCorreoAlquileres.
    ''' </summary>
    <System.Web.Services.WebMethod(True)>
    Public Function calcularCorreosFaltantes(ByVal p_str_tabla As String) As String
        Dim t_dtt_detalleRegistroFaltantes As DataTable = consultarCorreosFaltantes(p_str_tabla)
        Dim t_str_resultado As String = New samcore.Serializar().Serialize(t_dtt_detalleRegistroFaltantes)
        Return t_str_resultado
    End Function

    ''' <summary>
    ''' With an empty p_str_tabla, returns one row holding the parent and child ids of the first
    ''' record to resume, or 0 and 0. Otherwise it adds "emailfaltante" and "estado" to the client's
    ''' table, which must have its record id in column 0 plus "id" and "id_envioCorreo" columns.
    ''' </summary>
    Private Function consultarCorreosFaltantes(ByVal p_str_tabla As String) As DataTable
        Dim t_str_registroEnvioEstaEjecutandose As String = ""
        Dim t_dtt_respuesta As DataTable = Nothing
        Dim t_dtt_resultado As New DataTable("Table")
        'Se obtiene el id_registroEnvio que esta ejecutandose para limitar el envio de correos faltantes
        If (p_str_tabla = "") Then
            ' Top-level records have id_registroEnvio = 0, and retries point to their parent
            ' through that column.
            t_dtt_respuesta = samm_datos.gen_registroEnvio.f_dttgen_registroEnvios(
                              "active = 1 and id_registroEnvio = 0",
                              "",
                              "",
                              "")

            t_dtt_resultado.Columns.Add("id_registroEnvioSupFaltante")
            t_dtt_resultado.Columns.Add("id_registroEnvioActFaltante")
            t_dtt_resultado.Rows.Add()
            ' 0 and 0 mean nothing is pending to resume.
            t_dtt_resultado.Rows(0).Item("id_registroEnvioSupFaltante") = 0
            t_dtt_resultado.Rows(0).Item("id_registroEnvioActFaltante") = 0
        Else
            t_dtt_respuesta = New samcore.Deserializar().f_dtt_convertJSONtoDatatable2(p_str_tabla)
            t_dtt_respuesta.Columns.Add("emailfaltante")
            t_dtt_respuesta.Columns.Add("estado")
            If (Application("envioCorreo") Is Nothing Or (Not Application("envioCorreo") Is Nothing AndAlso Application("envioCorreo").IsCompleted)) Then
                Application("id_registroEnvioActual") = Nothing
                ' Stored as "0", so no row is marked as executing.
                t_str_registroEnvioEstaEjecutandose = 0
            Else
                t_str_registroEnvioEstaEjecutandose = Application("id_registroEnvioActual")
            End If
        End If

        For Each detalleRegistro As DataRow In t_dtt_respuesta.Rows
            ' The newest active child of this record (id_registroEnvio = parent id) is the latest
            ' retry. If there is none, the parent itself is used. Pending counts come from that
            ' record, and the total comes from the parent's details. For example, a parent with 40
            ' details whose latest retry has 3 pending gives "3/40".
            Dim t_dtt_final As DataTable = samm_datos.gen_registroEnvio.f_dttgen_registroEnvios(
                            "active = 1 and id_registroEnvio = " & f_str_valorNumerico(detalleRegistro(0)),
                            "id desc",
                            "top 1 *",
                            "")

            Dim t_str_registroEnvio_principal As String = "0"
            If t_dtt_final.Rows.Count > 0 Then
                ' Column 0 of the result is taken as the record id.
                t_str_registroEnvio_principal = t_dtt_final.Rows(0).Item(0)
            Else
                t_str_registroEnvio_principal = detalleRegistro(0)
            End If

            Dim t_dtt_cantidadCorreosEnviar As DataTable = samm_datos.gen_detalleRegistroEnvio.f_dttgen_detalleRegistroEnvios(
                            "active = 1 and id_registroEnvio = " & f_str_valorNumerico(detalleRegistro(0)) & " ",
                            "1",
                            "count(id_registroEnvio) as cantTotal",
                            "")

            Dim t_dtt_cantidadEnviosFaltantes As DataTable = samm_datos.gen_detalleRegistroEnvio.f_dttgen_detalleRegistroEnvios(
                            "active = 1 and enviado = 0 and enviar = 1 and id_registroEnvio = " & f_str_valorNumerico(t_str_registroEnvio_principal) & " ",
                            "1",
                            "count(id_registroEnvio) as cantEmailFaltante",
                            "")

            ' Returns a row only while cantidadReintento is greater than the number of active
            ' child records. For example, cantidadReintento = 3 with 3 children returns no row,
            ' which means the retry limit is used up.
            Dim t_dtt_registroEnvioReintento = samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(
                                        "id = " & f_str_valorNumerico(detalleRegistro("id_envioCorreo")) & " and cantidadReintento > (select count(*) from gen_registroEnvio where active = 1 and id_registroEnvio = " & f_str_valorNumerico(detalleRegistro(0)) & ")",
                                        "",
                                        "",
                                        "")

            ' Only estrategia 1 rules are resumed automatically.
            Dim t_blnPuedeEnviar As Boolean = samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(
                                        "active = 1 and estrategia = 1 and id = " & f_str_valorNumerico(detalleRegistro("id_envioCorreo")),
                                        "",
                                        "",
                                        "").Rows.Count > 0

            If (p_str_tabla <> "") Then
                detalleRegistro("emailFaltante") = t_dtt_cantidadEnviosFaltantes.Rows(0)(0) & "/" & t_dtt_cantidadCorreosEnviar.Rows(0)(0)
                If t_str_registroEnvioEstaEjecutandose = detalleRegistro("id") Then
                    detalleRegistro("estado") = "<b>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_registroEnvio_estadoEjecutando") + "</b>"
                ElseIf (t_dtt_registroEnvioReintento.Rows.Count <= 0) And t_dtt_cantidadEnviosFaltantes.Rows(0)(0) > 0 Then
                    detalleRegistro("estado") = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_registroEnvio_superarLimiteReintentos")
                Else
                    detalleRegistro("estado") = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "gen_registroEnvio_estadoFinalizado")
                End If
            Else
                ' Only the first record that has pending details, retries left and an estrategia 1
                ' rule is returned, because of Exit For. Both ids are set together, so callers see
                ' either both 0 or both set.
                If (t_dtt_cantidadEnviosFaltantes.Rows(0)(0) > 0) And (t_dtt_registroEnvioReintento.Rows.Count > 0) And t_blnPuedeEnviar Then
                    t_dtt_resultado.Rows(0).Item("id_registroEnvioSupFaltante") = detalleRegistro(0)
                    t_dtt_resultado.Rows(0).Item("id_registroEnvioActFaltante") = t_str_registroEnvio_principal
                    Exit For
                End If
            End If
        Next

        Dim t_dtt_retorno As DataTable = Nothing
        If (p_str_tabla = "") Then
            t_dtt_retorno = t_dtt_resultado
        Else
            ' Index 6 is positional, so the column order of the input JSON decides which column is
            ' dropped.
            If t_dtt_respuesta.Rows.Count > 0 Then t_dtt_respuesta.Columns.RemoveAt(6)
            t_dtt_retorno = t_dtt_respuesta
        End If

        Return t_dtt_retorno
    End Function

    'Devuelve el valor como numero entero para usarlo en un filtro SQL
    Private Function f_str_valorNumerico(ByVal p_obj_valor As Object) As String
        ' Values that do not parse as Long, including Nothing and DBNull, become "0", so the
        ' concatenated filter gets digits. For example, "12" gives "12" and "12a" gives "0".
        Dim t_lng_valor As Long
        If p_obj_valor IsNot Nothing AndAlso Long.TryParse(p_obj_valor.ToString(), t_lng_valor) Then
            Return t_lng_valor.ToString()
        End If
        Return "0"
    End Function

End Class
