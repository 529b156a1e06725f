' Code-behind for a request-document form control. It manages three things: the help balloons on
' its fields, the switch between normal editing and a search layout that shows from/to range
' fields, and the filling of contact, address and zone fields from whichever client, branch,
' equipment or contact was picked. s_bus_tercero is the central step after a client is chosen. It
' scopes the branch, equipment and contact lookups to that client, flags blocked clients or
' branches, rebinds the lookups, and can then fill the fields from the client. Several overloads
' of s_llenarcontroles read the selected document subtype to decide whether the requester name and
' email may be overwritten.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.samm_web.web

Namespace samm_componentes
    Partial Class controles_seg_doc_documento_solicitud
        Inherits formularioASCX

#Region "Metodos"

        ''' <summary>
        ''' Composite controls (bus_, fec_, tax_, txt_notas) take the help text through their own
        ''' balloon property. Plain text boxes get it as client script instead: onclick and onfocus
        ''' call s_mostrarBocadillo with the resource text placed inside a single-quoted JavaScript
        ''' string, and onblur and onkeypress hide the tbl_bocadillo element. The resource text is
        ''' concatenated as is, so the script string ends early at any apostrophe in it.
        ''' </summary>
        Private Sub establecerToolTipAyuda()
            bus_departamentoSolicitud.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_departamentosolicitud
            bus_medioSolicitud.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_mediosolicitud
            bus_equipo.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_equipo
            bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_sucursal
            bus_zona.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_zona
            fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
            fec_fechasugerida_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
            txt_email.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_email & "')"
            txt_email.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_email & "')"
            txt_email.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_email.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            txt_fax.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_fax & "')"
            txt_fax.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_fax & "')"
            txt_fax.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_fax.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            txt_telefono.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_telefono & "')"
            txt_telefono.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_telefono & "')"
            txt_telefono.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_telefono.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            txt_solicitante.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_solicitante & "')"
            txt_solicitante.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_solicitante & "')"
            txt_solicitante.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_solicitante.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            txt_notas.TextoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_motivoservicio
            fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff
            rbl_solucionTelefonica.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_soluciontelefonica & "')"
            rbl_solucionTelefonica.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_soluciontelefonica & "')"
            ' While the pointer is over the radio list, the page-level mousedown handler is
            ' detached so a click there does not hide the balloon it just opened. It is set back
            ' to ocultar_bocadillo on mouse out.
            rbl_solucionTelefonica.Attributes.Item("onmouseover") = "document.onmousedown = null;"
            rbl_solucionTelefonica.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
            txt_documento_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
            txt_documento_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
            txt_documento_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_documento_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento
            bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente
            bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor
            bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento
            txt_documento_numero.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
            txt_documento_numero.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
            txt_documento_numero.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_documento_numero.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            txt_prefijo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
            txt_prefijo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
            txt_prefijo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_prefijo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            txt_cargo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_cargo & "')"
            txt_cargo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_cargo & "')"
            txt_cargo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_cargo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            txt_direccion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_direccion & "')"
            txt_direccion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_solicitud_direccion & "')"
            txt_direccion.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_direccion.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            ' These two texts are looked up by resource file name and key at run time, not through
            ' the typed Resources class used above.
            tax_taxonomia.textoBocadillo = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "taxonomia")
            bus_UsuarioAsignado.textoBocadillo = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_usuarioAsignado")
        End Sub

        ''' <summary>
        ''' Undoes establecerToolTipAyuda by blanking the balloon texts and the onclick and onfocus
        ''' handlers that show help. The onblur and onkeypress handlers, and the radio list's
        ''' mouseover and mouseout handlers, stay in place; they only hide or reattach the balloon.
        ''' </summary>
        Private Sub quitarToolTipAyuda()
            bus_departamentoSolicitud.textoBocadillo = ""
            bus_medioSolicitud.textoBocadillo = ""
            bus_equipo.textoBocadillo = ""
            bus_sucursal.textoBocadillo = ""
            bus_zona.textoBocadillo = ""
            fec_fecha_fh.TextoBocadillo = ""
            fec_fechasugerida_ff.TextoBocadillo = ""
            txt_email.Attributes.Item("onclick") = ""
            txt_email.Attributes.Item("onfocus") = ""
            txt_fax.Attributes.Item("onclick") = ""
            txt_fax.Attributes.Item("onfocus") = ""
            txt_telefono.Attributes.Item("onclick") = ""
            txt_telefono.Attributes.Item("onfocus") = ""
            txt_solicitante.Attributes.Item("onclick") = ""
            txt_solicitante.Attributes.Item("onfocus") = ""
            txt_notas.TextoBocadillo = ""
            bus_UsuarioAsignado.textoBocadillo = ""
            fec_fechaCierre_ff.TextoBocadillo = ""
            rbl_solucionTelefonica.Attributes.Item("onclick") = ""
            rbl_solucionTelefonica.Attributes.Item("onfocus") = ""
            txt_documento_codigo.Attributes.Item("onclick") = ""
            txt_documento_codigo.Attributes.Item("onfocus") = ""
            bus_subtipoDocumento.textoBocadillo = ""
            bus_UsuarioAsignado.textoBocadillo = ""
            bus_tercero_cliente.textoBocadillo = ""
            bus_tercero_proveedor.textoBocadillo = ""
            bus_prioridadDocumento.textoBocadillo = ""
            txt_documento_numero.Attributes.Item("onclick") = ""
            txt_documento_numero.Attributes.Item("onfocus") = ""
            txt_prefijo.Attributes.Item("onclick") = ""
            txt_prefijo.Attributes.Item("onfocus") = ""
            txt_cargo.Attributes.Item("onclick") = ""
            txt_cargo.Attributes.Item("onfocus") = ""
            txt_direccion.Attributes.Item("onclick") = ""
            txt_direccion.Attributes.Item("onfocus") = ""
            tax_taxonomia.textoBocadillo = ""
        End Sub

        ''' <summary>
        ''' Switches the form to its search layout. The document number and the four date fields
        ''' (fecha, fechasugerida, fechaCierre, fechaLimite) each show a second _bus field with
        ''' "from" and "to" labels so a range can be entered. Fields that are locked in normal
        ''' editing are unlocked so they can hold search values. s_ocultarControlesBusqueda reverses
        ''' this.
        ''' </summary>
        Private Sub s_mostrarControlesBusqueda()
            lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
            lbl_documento_numero_busA.Text = Resources.res_controles.a
            txt_documento_numero_bus.Visible = True
            lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
            lbl_fecha_fh_busA.Text = Resources.res_controles.a
            lbl_fecha_fh_busDesde.Visible = True
            lbl_fecha_fh_busA.Visible = True
            fec_fecha_fh_bus.Visible = True
            lbl_fechasugerida_ff_busDesde.Text = Resources.res_controles.desde
            lbl_fechasugerida_ff_busA.Text = Resources.res_controles.a
            lbl_fechasugerida_ff_busDesde.Visible = True
            lbl_fechasugerida_ff_busA.Visible = True
            fec_fechasugerida_ff_bus.Visible = True
            lbl_fechaCierre_ff_busDesde.Text = Resources.res_controles.desde
            lbl_fechaCierre_ff_busA.Text = Resources.res_controles.a
            lbl_fechaCierre_ff_busDesde.Visible = True
            lbl_fechaCierre_ff_busA.Visible = True
            fec_fechaCierre_ff_bus.Visible = True
            fec_fecha_fh.a_bol_deshabilitar = False
            fec_fechaCierre_ff.a_bol_deshabilitar = False
            fec_fechaLimite_fh.a_bol_deshabilitar = False
            txt_prefijo.ReadOnly = False
            rbl_solucionTelefonica.Enabled = True
            txt_documento_numero.ReadOnly = False
            fec_fechaLimite_fh.a_bol_deshabilitar = False
            ' The readonly HTML attribute is added separately in s_ocultarControlesBusqueda, so it
            ' must be removed here as well as clearing the ReadOnly property. Otherwise the
            ' browser would keep the prefix box locked.
            txt_prefijo.Attributes.Remove("readonly")
            lbl_fechaLimite_fh_busDesde.Text = Resources.res_controles.desde
            lbl_fechaLimite_fh_busA.Text = Resources.res_controles.a
            lbl_fechaLimite_fh_busDesde.Visible = True
            lbl_fechaLimite_fh_busA.Visible = True
            fec_fechaLimite_fh_bus.Visible = True
            fec_fechaLimite_fh.a_bol_deshabilitar = False
        End Sub

        ''' <summary>
        ''' Returns to the editing layout. The range fields are hidden, and the prefix, number,
        ''' telephone-solution, closing-date and limit-date fields are locked. The number's range
        ''' labels are emptied rather than hidden, and fec_fecha_fh's enabled state is left as it
        ''' was.
        ''' </summary>
        Private Sub s_ocultarControlesBusqueda()
            txt_documento_numero_bus.Visible = False
            lbl_documento_numero_busDesde.Text = ""
            lbl_documento_numero_busA.Text = ""
            lbl_fecha_fh_busDesde.Visible = False
            lbl_fecha_fh_busA.Visible = False
            fec_fecha_fh_bus.Visible = False
            lbl_fechasugerida_ff_busDesde.Visible = False
            lbl_fechasugerida_ff_busA.Visible = False
            lbl_fechaLimite_fh_busA.Visible = False
            fec_fechaLimite_fh_bus.Visible = False
            lbl_fechaLimite_fh_busDesde.Visible = False
            fec_fechasugerida_ff_bus.Visible = False
            lbl_fechaCierre_ff_busDesde.Visible = False
            lbl_fechaCierre_ff_busA.Visible = False
            fec_fechaCierre_ff_bus.Visible = False
            fec_fechaCierre_ff.a_bol_deshabilitar = True
            fec_fechaLimite_fh.a_bol_deshabilitar = True
            txt_prefijo.ReadOnly = True
            rbl_solucionTelefonica.Enabled = False
            txt_prefijo.Attributes.Add("readonly", "readonly")
            txt_documento_numero.ReadOnly = True
        End Sub

        ''' <summary>
        ''' Fills the contact fields from a client. When the selected subtype's
        ''' a_bol_cargarSolicitante is set, requester and email are kept. Fax, address, telephone
        ''' and zone are always overwritten, even with empty values.
        ''' </summary>
        Public Sub s_llenarcontroles(ByVal p_obj As ter_tercero)
            With p_obj
                ' Built from the subtype currently chosen in bus_subtipoDocumento, so that choice
                ' should be made before this is called.
                Dim objSubTipoDocumento As New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, f_int_usuarioActual)
                If Not objSubTipoDocumento.a_bol_cargarSolicitante Then
                    txt_solicitante.Text = .a_str_contacto
                    txt_email.Text = .a_str_email
                End If
                txt_fax.Text = .a_str_fax
                txt_direccion.Texto = .a_str_direccion
                txt_telefono.Text = .a_str_telefono
                bus_zona.ValorSeleccionado = p_obj.a_int_id_zona
            End With
            ' Fallback when the client gave no requester name: the first contact row matching the
            ' profile filter and the client selected in bus_tercero_cliente (not p_obj's own id)
            ' supplies name, address, telephone, fax, email and position. Each DBNull column
            ' becomes "". For example, a row with contacto "Ana" and a null direccion sets the
            ' requester to "Ana" and the address to "".
            If txt_solicitante.Text = "" Then
                Dim dttContacto As DataTable
                ' The client id is appended straight into the filter text. With no client
                ' selected, the id is whatever the lookup reports, such as -1, and the filter
                ' simply matches no contact with that id.
                dttContacto = ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "", f_str_empresaActual("ter_contacto"))
                If dttContacto.Rows.Count > 0 Then
                    txt_solicitante.Text = IIf(f_bol_esDBNULL(dttContacto.Rows(0).Item("contacto").GetType), "", dttContacto.Rows(0).Item("contacto"))
                    txt_direccion.Texto = IIf(f_bol_esDBNULL(dttContacto.Rows(0).Item("direccion").GetType), "", dttContacto.Rows(0).Item("direccion"))
                    txt_telefono.Text = IIf(f_bol_esDBNULL(dttContacto.Rows(0).Item("telefono").GetType), "", dttContacto.Rows(0).Item("telefono"))
                    txt_fax.Text = IIf(f_bol_esDBNULL(dttContacto.Rows(0).Item("fax").GetType), "", dttContacto.Rows(0).Item("fax"))
                    txt_email.Text = IIf(f_bol_esDBNULL(dttContacto.Rows(0).Item("email").GetType), "", dttContacto.Rows(0).Item("email"))
                    txt_cargo.Text = IIf(f_bol_esDBNULL(dttContacto.Rows(0).Item("cargo").GetType), "", dttContacto.Rows(0).Item("cargo"))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Fills fields from a branch and also sets the client to the branch's owner. Only
        ''' non-empty texts and a zone above 0 overwrite, so values already entered survive when the
        ''' branch lacks them. Requester and email are also subject to the subtype's
        ''' a_bol_cargarSolicitante flag.
        ''' </summary>
        Public Sub s_llenarcontroles(ByVal p_obj As ter_sucursal)
            With p_obj
                bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero
                Dim objSubTipoDocumento As New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, f_int_usuarioActual)
                If Not objSubTipoDocumento.a_bol_cargarSolicitante Then
                    If .a_str_contacto <> "" Then txt_solicitante.Text = .a_str_contacto
                    If .a_str_Email <> "" Then txt_email.Text = .a_str_Email
                End If
                If .a_str_Fax <> "" Then txt_fax.Text = .a_str_Fax
                If .a_str_Direccion <> "" Then txt_direccion.Texto = .a_str_Direccion
                If .a_str_telefono <> "" Then txt_telefono.Text = .a_str_telefono
                If .a_int_id_zona > 0 Then bus_zona.ValorSeleccionado = p_obj.a_int_id_zona
                ' A state id above 1 is treated as blocked. The label shows the resource prefix
                ' followed by the state's name; ids of 1 or less hide it.
                If .a_int_id_estadoTercero > 1 Then
                    lbl_sucursalBloqueado.Visible = True
                    lbl_sucursalBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(.a_int_id_estadoTercero).a_str_estadoTercero
                Else
                    lbl_sucursalBloqueado.Visible = False
                End If
            End With
        End Sub

        ''' <summary>
        ''' Fills fields from an equipment record. Branch and client are only taken from the
        ''' equipment when their lookups still report -1 (no selection), so a choice the user
        ''' already made is never replaced.
        ''' </summary>
        Public Sub s_llenarcontroles(ByVal p_obj As equ_equipo)
            ' Non-zero when the current user is tied to an authenticated third party. It is used
            ' only in the requester fallback below.
            Dim int_usuario As Integer = samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual, f_str_empresaActual)
            With p_obj
                Dim objSubTipoDocumento As New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, f_int_usuarioActual)
                If Not objSubTipoDocumento.a_bol_cargarSolicitante AndAlso .a_str_nombreContacto <> "" Then txt_solicitante.Text = .a_str_nombreContacto
                If bus_sucursal.ValorSeleccionado = -1 Then bus_sucursal.ValorSeleccionado = .a_int_id_sucursal
                If bus_tercero_cliente.ValorSeleccionado = -1 Then bus_tercero_cliente.ValorSeleccionado = .a_int_id_tercero
                If .a_str_telefonoContacto <> "" Then txt_telefono.Text = .a_str_telefonoContacto
                ' Second chance for the requester. If the user has an authenticated third party
                ' and the requester is still empty, the equipment contact is used even when the
                ' subtype's a_bol_cargarSolicitante flag blocked it above.
                If .a_str_nombreContacto <> "" And int_usuario > 0 And txt_solicitante.Text = "" Then txt_solicitante.Text = .a_str_nombreContacto
                If .a_int_id_zona > 0 Then bus_zona.ValorSeleccionado = .a_int_id_zona
                If .a_str_ubicacion <> "" Then txt_direccion.Texto = .a_str_ubicacion
                ' The provider is always replaced by the service third party that
                ' Equipo.f_int_terceroServicio derives from the equipment.
                bus_tercero_proveedor.ValorSeleccionado = Equipo.f_int_terceroServicio(p_obj)
            End With
        End Sub

        ''' <summary>
        ''' Copies a chosen contact into the six contact fields unconditionally. Empty values clear
        ''' what was there, and the subtype flag is not consulted.
        ''' </summary>
        Public Sub s_llenarcontroles(ByVal p_obj As ter_contacto)
            With p_obj
                txt_direccion.Texto = .a_str_Direccion
                txt_telefono.Text = .a_str_telefono
                txt_solicitante.Text = .a_str_contacto
                txt_fax.Text = .a_str_Fax
                txt_email.Text = .a_str_Email
                txt_cargo.Text = .a_str_cargo
            End With
        End Sub

        ''' <summary>
        ''' Builds a slash-separated path of branch names in lbl_patch by walking parent ids
        ''' (id_sucursal) upward from the selected branch. A row with id_sucursal 0 is the top of
        ''' the tree. Each id on the way is expected to have a row in ter_sucursal.
        ''' </summary>
        Public Sub consulta_padres()
            lbl_patch.Text = ""
            Dim intpadre As Integer = bus_sucursal.ValorSeleccionado
            Dim ss As String = ""
            While intpadre > 0
                Dim dt As DataTable
                dt = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select * from ter_sucursal where id=" & intpadre & "")
                ' At the top of the tree: if nothing has been collected, the selected branch is
                ' itself a root and the label stays empty. Otherwise the root's name is prepended
                ' and the label is written. Example: selected "C" whose parent is root "B" gives
                ' "/C" on the first pass and then "/B/C".
                If dt.Rows(0).Item("id_sucursal") = 0 Then
                    If ss = "" Then
                        intpadre = 0
                        lbl_patch.Text = ""
                    Else
                        If ss = "" Then
                            ss = dt.Rows(0).Item("sucursal") & ss
                        Else
                            ss = "/" & dt.Rows(0).Item("sucursal") & ss
                        End If
                        lbl_patch.Text = ss
                        ' Reading the root's parent id sets intpadre to 0, which ends the loop
                        ' after this pass.
                        intpadre = dt.Rows(0).Item("id_sucursal")
                    End If
                End If
                ' A non-root row prepends "/" and its name, then moves up to its parent. The label
                ' is written only once the root is reached.
                If dt.Rows(0).Item("id_sucursal") > 0 Then
                    If ss = "" Then
                        ss = "/" & dt.Rows(0).Item("sucursal") & ss
                    Else
                        ss = "/" & dt.Rows(0).Item("sucursal") & ss
                    End If
                    intpadre = dt.Rows(0).Item("id_sucursal")
                End If
            End While
        End Sub

        ''' <summary>
        ''' Entrega el combo tercero
        ''' </summary>
        Public Sub s_bus_tercero(p_bol_llenarControles As Boolean)
            ' Refreshes everything that depends on the selected client, and is meant to run after
            ' the client changes. The order is: blocked-client label, lookup parameters and
            ' filters, branch auto-select, rebinding of the three lookups, and finally the
            ' optional field fill.
            lbl_patch.Text = ""
            Dim objTercero As New ter_tercero(bus_tercero_cliente.ValorSeleccionado)
            If objTercero.a_int_id_estadoTercero > 1 Then
                lbl_clienteBloqueado.Visible = True
                lbl_clienteBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & New ter_estadoTercero(objTercero.a_int_id_estadoTercero).a_str_estadoTercero
            Else
                lbl_clienteBloqueado.Visible = False
            End If
            If bus_sucursal.ValorSeleccionado > 0 Then
                ' Query-string parameters passed to the lookups. For example, client 15 with
                ' branch 3 gives equipment "&ter=15&suc=3&sol=1" and contacts "&ter=15&suc=3".
                ' Without a branch, the "&suc=" part is left out for equipment and contacts, while
                ' the branch lookup itself only ever gets "&ter=".
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
                bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            Else
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&sol=1"
                bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            End If
            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                Dim int_tercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual, f_str_empresaActual)
                ' Child users get their contact filter from s_filtroContacto; all other users see
                ' only contacts of the selected client.
                If f_bol_usuarioHijo(f_int_usuarioActual) Then
                    s_filtroContacto("")
                Else
                    busContactos.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                End If
                bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                ' Recursive display lets the branch lookup show the client's whole branch tree,
                ' not just top-level branches.
                bus_sucursal.a_bol_recursivoTodoelArbol = True
                bus_sucursal.a_bol_recursivArbol = True
                Dim dtt As DataTable
                dtt = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "id", f_str_empresaActual("ter_tercero"))
                ' A client with exactly one branch has it selected automatically, ordered by id,
                ' and its blocked state is shown at once. With zero or several branches, the
                ' selection is left to the user.
                If dtt.Rows.Count = 1 Then
                    bus_sucursal.ValorSeleccionado = dtt.Rows(0).Item("id")
                    Dim objSucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado)
                    If objSucursal.a_int_id_estadoTercero > 1 Then
                        lbl_sucursalBloqueado.Visible = True
                        lbl_sucursalBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(objSucursal.a_int_id_estadoTercero).a_str_estadoTercero
                    Else
                        lbl_sucursalBloqueado.Visible = False
                    End If
                End If
            Else
                ' Without a client, the lookup filters are cleared so they list unscoped data.
                ' Whole-tree recursion is turned off, while a_bol_recursivArbol keeps its previous
                ' value.
                If f_bol_usuarioHijo(f_int_usuarioActual) Then
                    s_filtroContacto("")
                Else
                    busContactos.a_str_filtroTemporal = ""
                End If
                bus_equipo.a_str_filtroTemporal = ""
                bus_sucursal.a_str_filtroTemporal = ""
                lbl_patch.Text = ""
                bus_sucursal.a_bol_recursivoTodoelArbol = False
            End If

            ' Rebinding must follow the filter and parameter changes above so the lookups show the
            ' new scope.
            bus_sucursal.s_enlazar()
            bus_equipo.s_enlazar()
            busContactos.s_enlazar()
            ' Client data is copied into the contact fields only when the caller asks for it and
            ' the form is still in its Inicial state, so records being edited are not overwritten.
            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.Inicial Then
                s_llenarcontroles(objTercero)
            End If
        End Sub
#End Region

    End Class
End Namespace
