Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_logica.Aplicacion
Imports samm_logica.Documento
imports samm_logica.Contrato
Imports samm_logica.Miscelanea
Imports samm_logica.Excel
Imports samm_logica.Fecha
Imports samm_logica.Constantes
Imports capadatos.samm_datos
Imports samm_logica.Archivos
imports controles
imports website.samm_web.web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. Before the first set it reads as 0.
    ''' </summary>
    Private Property m_int_idContrato() As Integer
        Get
            Return ViewState("m_int_idContrato")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idContrato") = value
        End Set
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '27032013 - Se carga dinámicamente el archivo JS de Documentos en el Panel_colectivo para forzar el codigo a actualizarse
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & samm_logica.Aplicacion.f_str_version)
        If Not (IsPostBack) Then
            s_estrategiaDocumento()

            s_inicializarControles()
            s_parametrosURL()

            If Request.QueryString("ide") <> "" Then
                ' ide must be numeric or CInt throws. s_bus_equipo does not bind bus_equipo, so
                ' s_enlazar follows it to show the preselected equipment.
                bus_equipo.ValorSeleccionado = CInt(Request.QueryString("ide"))
                s_bus_equipo(True)
                bus_equipo.s_enlazar()
            End If

        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        'Valida si el formulario es de insersión 
        If a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then


            s_guardarFormulario()
            ' An empty lbl_mensaje is the only success signal from s_guardarFormulario, and the
            ' grid refreshes only then.
            If lbl_mensaje.Text = "" Then
                'Solo si no hubo problemas 
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            End If
            'Valida si el formulario es de edición 
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Editar Then
            ' In edit mode this button saves nothing; it only refreshes the grid with the current
            ' filter. Other states do nothing.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If


    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Protected Sub bus_tercero_cliente_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_tercero_cliente.seleccionar
        s_bus_tercero(True)
    End Sub
    Public Sub s_bus_equipo(ByVal p_bol_llenarControles As Boolean)
        If bus_equipo.ValorSeleccionado > 0 Then
            Dim equ_equipo_DATA As New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, -1)

            ' Form fields, contract and system are filled from the equipment only in insert mode
            ' and only when asked. On other calls the existing values are left alone.
            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
                bus_prioridadDocumento.s_enlazar()
                bus_prioridadDocumento.a_int_idEquipoPrioridad = bus_equipo.ValorSeleccionado
                s_llenarcontroles(equ_equipo_DATA)
                s_calculaContrato(equ_equipo_DATA)
                s_filtrarSistema(equ_equipo_DATA)

                'Se calcula la fecha Limite con el equipo obtenido para tener en cuenta las prioridades configuradas por equipo 
                If fec_fecha_fh.FechaSeleccionada <> Nothing Then
                    ' The due date depends on the priority and on the equipment's own priority
                    ' settings, so it is computed only once a start date exists.
                    fec_fechaLimite_fh.FechaSeleccionada = f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, fec_fecha_fh.FechaSeleccionada, New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, -1))
                End If
            Else
                ' With a src query string, the system is taken from the equipment only if none is
                ' selected yet (-1).
                If Request.QueryString("src") <> "" AndAlso bus_sistema.ValorSeleccionado = -1 Then
                    'Se toma el sistema del equipo  
                    bus_sistema.ValorSeleccionado = equ_equipo_DATA.a_int_id_sistema
                End If
                ' Outside the insert fill, the priority search is no longer tied to the equipment.
                bus_prioridadDocumento.a_int_idEquipoPrioridad = 0
            End If

            If a_enu_estadoFormulario <> enu_estadoFormulario.Editar Then


                'Se verífica si el equipo seleccionado tiene configurado catalogos(taxonomias) que requieren sistema 
                Dim dtt_sistemas_equipo As DataTable = cat_sistema_catalogo_equipo.f_dttcat_sistema_catalogo_equipos("active=1 AND id_sistema>0 AND [id_catalogo.equipo]=" & equ_equipo_DATA.a_int_id_catalogo_equipo, "", "id_sistema", f_str_empresaActual("cat_sistema"))
                ' If the equipment's catalog has any active system mapping, the system becomes
                ' required in the "form" validation group and the label style matches. Both
                ' branches rebind so the change shows.
                If dtt_sistemas_equipo.Rows.Count > 0 Then

                    bus_sistema.a_bln_obligatorio = True
                    bus_sistema.a_str_grupoValidacion = "form" 'Se establece el grupo de validación como form 
                    lbl_id_sistema.CssClass = "lblobligatorio"
                    bus_sistema.s_enlazar()

                Else
                    lbl_id_sistema.CssClass = "lbl"
                    bus_sistema.a_bln_obligatorio = False
                    bus_sistema.s_enlazar()

                End If
            End If
            eqSols.Visible = True
            eqSols.a_ind_idEquipo = bus_equipo.ValorSeleccionado
            eqSols.a_ind_idDocumento = a_int_idRegistroSeleccionado
            eqSols.s_enlazar()

        Else
            ' With no equipment selected, the equipment panel is hidden.
            eqSols.Visible = False
        End If

    End Sub
    Public Sub s_bus_tercero(ByVal p_bol_llenarControles As Boolean)
        lbl_patch.Text = ""
        'Se lee toda la información del tercero para llenar todos los controles a los que aplique. 
        Dim ter_tercero_data As New ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1)

        'Se valida si el tercero está bloqueado. De ser así, se hace visible la etiqueta con el mensaje de bloqueo del tercero
        If ter_tercero_data.a_int_id_estadoTercero > 1 Then

            lbl_clienteBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & New ter_estadoTercero(ter_tercero_data.a_int_id_estadoTercero, -1).a_str_estadoTercero
            ' Long blocked texts are cut to 33 characters plus "..", 35 in all, and the full text
            ' is kept in the tooltip. A 50-character message shows only its first 33 characters.
            If lbl_clienteBloqueado.Text.Length > 35 Then
                lbl_clienteBloqueado.ToolTip = lbl_clienteBloqueado.Text
                lbl_clienteBloqueado.Text = lbl_clienteBloqueado.Text.Substring(0, 33) & ".."
            End If
            lbl_clienteBloqueado.Visible = True
        Else
            lbl_clienteBloqueado.Visible = False
        End If

        'Se actualiza el valor de la sucursal a la que se llama al equipo 
        If bus_sucursal.ValorSeleccionado > 0 Then
            ' suc is added to the equipment and contact searches only when a branch is chosen. The
            ' branch search is always limited by client only.
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado  '10DIC2012

        Else
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&sol=1"
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado '10DIC2012
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado

        End If

        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            'Se actualizan los filtros de las busquedas avanzadas de sucursal y equipo 
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_sucursal.a_bol_recursivoTodoelArbol = True
            bus_sucursal.a_bol_recursivArbol = True

            'Se hace la consulta para que si solo existe una sucursal de este tercero precargarla en el campo de búsqueda  

            Dim dtt_sucursales As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "id", f_str_empresaActual("ter_tercero"))

            ' A client with exactly one branch gets it preselected. Zero or several branches leave
            ' the current value.
            If dtt_sucursales.Rows.Count = 1 Then
                bus_sucursal.ValorSeleccionado = dtt_sucursales.Rows(0)("id")
            End If
        Else
            bus_sucursal.a_str_filtroTemporal = ""
            bus_equipo.a_str_filtroTemporal = ""
            busContactos.a_str_filtroTemporal = ""
            bus_sucursal.a_bol_recursivoTodoelArbol = False
        End If

        ' Bound after the filters and parameters are set, so the searches use them.
        bus_sucursal.s_enlazar()
        bus_equipo.s_enlazar()
        busContactos.s_enlazar()

        If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            s_llenarcontroles(ter_tercero_data)
        End If
    End Sub
    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_sucursal.seleccionar
        s_bus_sucursal(True)
        'Se cargan las taxonomias del equipo de la sucursal tan pronto como se seleccione 
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_equipo.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.Consultar Or a_enu_estadoFormulario = enu_estadoFormulario.Insertar) Then
            tax_taxonomia.a_int_idEquipo = bus_equipo.ValorSeleccionado
        End If
    End Sub
    ''' <summary>
    ''' Walks up the parent chain of the selected branch through id_sucursal and writes the path
    ''' into lbl_patch. The loop stops only when it reaches a row with id_sucursal = 0, and every id
    ''' along the way must exist or Rows(0) fails.
    ''' </summary>
    Sub consulta_padres()
        lbl_patch.Text = ""
        Dim int_sucursal As Integer
        int_sucursal = bus_sucursal.ValorSeleccionado
        Dim Ruta As String
        Dim dtt_padre As DataTable
        Ruta = ""
        While int_sucursal > 0


            dtt_padre = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select * from ter_sucursal where id=" & int_sucursal & "")
            ' A root row closes the path. A branch selected at the top level leaves Ruta empty and
            ' shows no path. Example: C under B under A (root) builds Ruta "/C", then "/B/C", then
            ' "/A/B/C", and the label gets Ruta.
            If dtt_padre.Rows(0).Item("id_sucursal") = 0 Then
                If Ruta = "" Then
                    int_sucursal = 0
                    lbl_patch.Text = ""
                Else
                    Ruta = "/" & dtt_padre.Rows(0).Item("sucursal") & Ruta
                    lbl_patch.Text = Ruta
                    int_sucursal = dtt_padre.Rows(0).Item("id_sucursal")
                End If
            End If

            If dtt_padre.Rows(0).Item("id_sucursal") > 0 Then
                If Ruta = "" Then
                    Ruta = "/" & dtt_padre.Rows(0).Item("sucursal") & Ruta
                Else
                    Ruta = "/" & dtt_padre.Rows(0).Item("sucursal") & Ruta
                End If

                ' Moves on to the parent. Names are prepended, so the root ends up first.
                int_sucursal = dtt_padre.Rows(0).Item("id_sucursal")
            End If
        End While




    End Sub
    Public Sub s_bus_sucursal(ByVal p_bol_llenarControles As Boolean)
        ' Nothing is changed when no branch is selected; labels and filters keep their previous
        ' values.
        If bus_sucursal.ValorSeleccionado > 0 Then

            consulta_padres()

            Dim ter_sucursal_data As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)


            ' A state above 1 means blocked, as for the client. Unlike the client label, this one
            ' is not shortened.
            If ter_sucursal_data.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(ter_sucursal_data.a_int_id_estadoTercero, -1).a_str_estadoTercero

            Else
                lbl_sucursalBloqueado.Visible = False
            End If

            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                ' With a recursive code, the filter uses a prefix LIKE, so equipment of every
                ' child branch matches too. Without one, only equipment of this exact branch is
                ' listed.
                If ter_sucursal_data.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal &= " and ter_sucursal_codigorecursiva like'" & ter_sucursal_data.a_str_codigorecursiva & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal &= " and id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If

                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado

            Else
                If ter_sucursal_data.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal = "  ter_sucursal_codigorecursiva like'" & ter_sucursal_data.a_str_codigorecursiva & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal = "  id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If

                ' With no client selected, the client id for the searches comes from the branch
                ' record itself.
                bus_equipo.a_str_parametros = "&ter=" & ter_sucursal_data.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & ter_sucursal_data.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado

            End If

            bus_equipo.s_enlazar()

            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then

                s_llenarcontroles(ter_sucursal_data)
            End If

            'Se llena con un dtt filtrado los coordinadores de la sucursal
            'Se lista los Coordinadores de tiendas usando la sucursal sin filtro por tercero_cliente.
            Dim dtt_contactos As DataTable = ter_contacto_sucursal.f_dttter_contacto_sucursales("ter_contacto_id_usuario in (select id from seg_usuario where active=1 and id_cargo in(select id from seg_cargo where active=1 and esCoordinador=1)) and id_sucursal=" & bus_sucursal.ValorSeleccionado, "", "id_contacto", f_str_empresaActual("ter_contacto"))

            'Obtención del coordinador para seleccionarlo en la busqueda 
            If dtt_contactos.Rows.Count > 0 Then
                ' Only coordinators whose user and cargo are both active limit the contacts
                ' search, e.g. "id in (4,9)". When there are none, the filter set in s_bus_tercero
                ' stays in place.
                busContactos.a_str_filtroTemporal = "id in (" & f_str_campoToComas(dtt_contactos, "id_contacto", ",") & ")"

                If a_enu_estadoFormulario = enu_estadoFormulario.Insertar And a_int_idRegistroSeleccionado = 0 Then
                    'Asignación automática del primer coordinador   
                    busContactos.ValorSeleccionado = dtt_contactos.Rows(0)("id_contacto")
                End If

                busContactos.s_enlazar()

            End If

        End If


    End Sub

    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_equipo.seleccionar
        ' Los controles se llenan desde el equipo solo en un documento nuevo
        s_bus_equipo(a_int_idRegistroSeleccionado = 0)
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_equipo.ValorSeleccionado > 0 And (a_enu_estadoFormulario = enu_estadoFormulario.Consultar Or a_enu_estadoFormulario = enu_estadoFormulario.Insertar) Then
            tax_taxonomia.a_int_idEquipo = bus_equipo.ValorSeleccionado
        End If
    End Sub

    Protected Sub busContactos_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles busContactos.seleccionar
        ' Solo el primer contacto de la seleccion llena los datos de contacto de un documento nuevo
        If busContactos.ValorSeleccionado <> "" And a_int_idRegistroSeleccionado = 0 Then
            s_llenarcontroles(New ter_contacto(CInt(busContactos.ValorSeleccionado.Split(","c)(0)), -1))
        End If
    End Sub

    Protected Sub bus_prioridadDocumento_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_prioridadDocumento.seleccionar
        ' La fecha limite cuenta desde la fecha del documento, o desde ahora si no hay fecha
        fec_fechaLimite_fh.FechaSeleccionada = f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, Now), New equ_equipo(bus_equipo.ValorSeleccionado, -1))
    End Sub

    Protected Sub bus_subtipoDocumento_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        ' El prefijo y el filtro de prioridades cambian solo al insertar
        If a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                ' El prefijo del subtipo, como s_setPrefijo de FormularioDocumento: la ventana nueva (formNuevo.aspx) no es un FormularioDocumento
                txt_prefijo.Text = New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1).a_str_prefijo
                Dim l_dtt_prioridadesSubtipoDocumento As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", f_str_empresaActual())
                If l_dtt_prioridadesSubtipoDocumento.Rows.Count > 0 Then
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(l_dtt_prioridadesSubtipoDocumento, "id_prioridadDocumento", ",") & " )"
                Else
                    bus_prioridadDocumento.a_str_filtroTemporal = ""
                End If
                bus_prioridadDocumento.s_enlazar()
            End If
        End If
    End Sub

    Protected Sub bus_tipoServicio_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_tipoServicio.seleccionar
        ' El contrato depende del tipo de servicio, por eso se recalcula con el equipo elegido
        If bus_equipo.ValorSeleccionado > 0 Then
            s_calculaContrato(New equ_equipo(bus_equipo.ValorSeleccionado, -1))
        End If
    End Sub

    ''' <summary>
    ''' Fecha limite segun la prioridad y las prioridades configuradas para el equipo
    ''' </summary>
    Private Function f_dat_fechaLimite(ByVal p_int_idPrioridad As Integer, ByVal p_dat_fecha As Date, ByVal p_obj_equipo As equ_equipo) As Date
        Return samm_logica.Documento.f_dat_fechaLimite(p_int_idPrioridad, p_dat_fecha, p_obj_equipo)
    End Function

    ''' <summary>
    ''' Detecta si el equipo esta en contrato para el tipo de servicio elegido; solo en un
    ''' formulario nuevo sin registro cargado. m_int_idContrato queda en 0 si nada coincide.
    ''' </summary>
    Public Sub s_calculaContrato(ByVal p_obj As equ_equipo)
        If a_enu_estadoFormulario = enu_estadoFormulario.Insertar And a_int_idRegistroSeleccionado = 0 Then
            Dim l_dtt_contratoEquipos As DataTable = Nothing
            m_int_idContrato = 0
            lbl_estadoFormulario.Text = Resources.res_mensajes.formularioCreacion
            If equ_equipo.f_bln_enContrato(p_obj, l_dtt_contratoEquipos) Then
                Dim l_dtv_contratos As DataView = New DataView(l_dtt_contratoEquipos, "cnt_contrato_id_tiposervicio=" & bus_tipoServicio.ValorSeleccionado, "", DataViewRowState.CurrentRows)
                If l_dtv_contratos.Count > 0 Then
                    m_int_idContrato = l_dtv_contratos(0).Item("id_contrato")
                    lbl_estadoFormulario.Text = Resources.res_etiquetas_ort.otEnContrato & "&nbsp;" & "<a target='_blank' class='lnk' href='../../forms/cnt/cnt_contrato.aspx?id=" & m_int_idContrato & "'>" & Resources.res_etiquetas.ver & "</a>"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Filtros de las busquedas del formulario; algunos filtros posteriores reemplazan a los
    ''' anteriores, por eso el orden importa.
    ''' </summary>
    Public Sub s_inicializarControles()
        Dim int_terceroActual As Integer = samm_web.web.f_int_terceroAutenticado()
        bus_subtipoDocumento.a_str_filtros = f_str_obtenerFiltroDocumento(enu_tipoDocumento.ordendetrabajo)
        bus_subtipoDocumento.s_enlazar()
        bus_usuario_coordinador.a_str_filtros = "id_cargo in (select id from seg_cargo where esCoordinador=1) and habilitado=1"
        bus_usuario_coordinador.a_str_campo = "nombre,usuario"
        bus_usuario_coordinador.s_enlazar()
        bus_tercero_cliente.a_bln_habilitaEdicion = True
        bus_sucursal.a_bln_habilitaEdicion = True
        bus_equipo.a_bln_habilitaEdicion = True
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"
        lbl_taxonomia.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "taxonomia")
        Dim str_mostrarTaxonomia As String = Aplicacion.f_str_parametroGeneral(enu_config.mostrarTaxonomia.ToString, "ots", f_str_empresaActual)
        If str_mostrarTaxonomia = "" Or str_mostrarTaxonomia = "0" Then
            tr_taxonomia.Visible = False
            bus_equipo.a_str_filtros = ""
        Else
            tr_taxonomia.Visible = True
            bus_equipo.a_str_filtros = "cat_catalogo_equipo_id_subTipoCatalogo=" & CInt(enu_subTipoCatalogo.taxonomia)
        End If
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        bus_tercero_cliente.a_str_filtros = "(esProspecto=1 or esCliente=1)"
        ' Un usuario ligado a un tercero solo ve ese tercero, sus sucursales y sus equipos
        If int_terceroActual > 0 Then
            bus_sucursal.a_str_filtros = "id_tercero=" & int_terceroActual
            bus_equipo.a_str_filtros = "id_tercero=" & int_terceroActual
            bus_tercero_cliente.a_str_filtros = "id=" & int_terceroActual
        End If
    End Sub
End Class
End Namespace
