' Fills the quote-editing user control, either from a stored quote or from a temporary file saved
' for the current user. A positive id to s_enlazar loads the quote and its parent document from
' the data layer. It then checks whether the record may be edited while others use it, copies
' texts, amounts, dates and lookup ids into the controls, and ends by choosing edit or consult
' mode. A zero or negative id instead looks for a serialized copy under archivos/temp and restores
' the controls from it. m_bol_registroEditable, set in both paths, decides in the stored-record
' path whether lookups receive ids or only display text.
Imports System.Web
Imports website.samm_web
Imports website.samm_web.web
Imports samm_logica

Namespace samm_componentes
    Partial Public Class controles_seg_doc_documento_cotizacion_N
        Inherits formularioASCX

#Region "Variables Globales"
        ''' <summary>
        ''' Result of Aplicacion.f_bol_registroEditable for the bound record's uid. In the
        ''' positive-id path it decides whether lookups get selectable ids (True) or read-only text
        ''' from the *_aux fields (False), and whether the form can enter edit mode.
        ''' </summary>
        Private m_bol_registroEditable As Boolean
#End Region

#Region "Controles"

        '''<summary>
        '''Control <c>bus_tercero_proveedor</c>.
        '''</summary>
        Protected WithEvents bus_tercero_proveedor As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control <c>bus_moneda</c>.
        '''</summary>
        Protected WithEvents bus_moneda As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control <c>txt_cot_trm</c>.
        '''</summary>
        Protected WithEvents txt_cot_trm As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control <c>bus_motivoestado</c>.
        '''</summary>
        Protected WithEvents bus_motivoestado As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control <c>bus_estadoTipoDocumento</c>.
        '''</summary>
        Protected WithEvents bus_estadoTipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
#End Region

#Region "Enlaces"
        ''' <summary>
        ''' Binds every field for one record: a positive p_int_idRegistro reads the database, while
        ''' zero or less tries to restore the user's serialized copy. Controls stay unchanged when
        ''' no such file exists.
        ''' </summary>
        Public Sub s_enlazar(p_int_idRegistro As Integer)

            'Detectar Edicion o Nuevo Registro
            If p_int_idRegistro > 0 Then
                'EDICIÓN ****
                ' The quote is loaded in the context of the current user.
                Dim l_dat_Cotizacion As New capadatos.samm_datos.doc_documento_cotizacion(p_int_idRegistro, f_int_usuarioActual())
                ' The client is loaded only to read its state, which decides whether the
                ' blocked-client warning is shown.
                Dim l_ter_cliente As New capadatos.samm_datos.ter_tercero(l_dat_Cotizacion.a_int_id_tercero_cliente)

                ' States 0 and 1 count as usable; any larger state id marks the client as blocked.
                ' For example, state 3 shows the label, while state 1 hides it.
                If l_ter_cliente.a_int_id_estadoTercero > 1 Then
                    ' The label is the resource text "clienteBloqueado" followed directly, with no
                    ' separator, by the name of the client's state, loaded with -1 as the second
                    ' argument.
                    lbl_clienteBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & (New capadatos.samm_datos.ter_estadoTercero(l_ter_cliente.a_int_id_estadoTercero, -1)).a_str_estadoTercero
                    lbl_clienteBloqueado.Visible = True
                Else
                    ' Visibility is set in both branches, so a warning from an earlier bind of the
                    ' control is not left showing.
                    lbl_clienteBloqueado.Visible = False
                End If

                'CONTROL PARA DETECTAR QUE LA SOLICITUD YA HA SIDO TOTALMENTE INICIADA SU CREACION O EDICION
                a_int_idRegistroSeleccionado = p_int_idRegistro
                ' The uid, not the numeric id, is the key used to check concurrent editing of
                ' "doc_documento.cotizacion".
                a_str_uid = l_dat_Cotizacion.f_str_getUid()
                'El formulario se debe bloquear para ediciones concurrentes
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.cotizacion")

                ' The *_aux display strings read in the read-only branches below are filled by
                ' this call, which runs only when the record is not editable. The editable
                ' branches never read them.
                If m_bol_registroEditable = False Then
                    l_dat_Cotizacion.f_str_enlazarAuxiliares()
                End If

                'Objeto de la clase 1:1
                txt_documento_cotizacion.Text = l_dat_Cotizacion.a_str_documento_cotizacion
                ' Integer properties are assigned straight to Text and converted to string
                ' implicitly.
                txt_version.Text = l_dat_Cotizacion.a_int_version
                txt_validez.Text = l_dat_Cotizacion.a_int_validez
                txt_contacto.Text = l_dat_Cotizacion.a_str_contacto
                txt_cargo.Text = l_dat_Cotizacion.a_str_cargo
                txt_email.Text = l_dat_Cotizacion.a_str_email
                txt_telefono.Text = l_dat_Cotizacion.a_str_telefono
                txt_encabezado.Texto = l_dat_Cotizacion.a_str_encabezado
                txt_condiciones.Texto = l_dat_Cotizacion.a_str_condiciones
                txt_notas.Texto = l_dat_Cotizacion.a_str_notas
                ' The radio list uses "1" for an AIU quote and "0" otherwise, so those two values
                ' must exist in its items.
                If l_dat_Cotizacion.a_bol_esAIU = True Then
                    rbl_esAIU.SelectedValue = "1"
                Else
                    rbl_esAIU.SelectedValue = "0"
                End If
                ' Runs only after SelectedValue is set, so it works from the loaded AIU choice
                ' rather than whatever was selected before.
                rbl_esAIUSeleccionar()
                ' "{0:F}" uses the current culture's default number of decimals. With two
                ' decimals, 12.5 becomes "12.50" and 7 becomes "7.00".
                txt_procentajeA.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_procentajeA)
                txt_procentajeI.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_procentajeI)
                txt_procentajeU.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_procentajeU)
                txt_valorA.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_valorA)
                txt_valorI.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_valorI)
                txt_valorU.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_valorU)

                'Heredado del objeto de la clase principal

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' Editable pattern: the lookup gets the stored id and an empty text, so the
                    ' control resolves its own caption from the id.
                    bus_tercero_cliente.ValorSeleccionado = l_dat_Cotizacion.a_int_id_tercero_cliente
                    bus_tercero_cliente.a_str_texto = ""
                    ' Called with False after the client id is in place, so it acts on the client
                    ' just loaded.
                    s_bus_tercero(False)
                Else
                    ' Read-only pattern: no id is set, only the caption prepared by
                    ' f_str_enlazarAuxiliares.
                    bus_tercero_cliente.a_str_texto = l_dat_Cotizacion.a_str_tercero_cliente_aux
                End If

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' Same editable pattern as the client lookup. No extra call follows for the
                    ' assigned user.
                    bus_usuarioAsignado.ValorSeleccionado = l_dat_Cotizacion.a_int_id_usuario_asignado
                    bus_usuarioAsignado.a_str_texto = ""
                Else
                    bus_usuarioAsignado.a_str_texto = l_dat_Cotizacion.a_str_usuario_asignado_aux
                End If

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' The branch id is set before s_bus_sucursal runs, so that routine sees the
                    ' stored branch.
                    bus_sucursal.ValorSeleccionado = l_dat_Cotizacion.a_int_id_sucursal
                    bus_sucursal.a_str_texto = ""
                    s_bus_sucursal(False)
                Else
                    ' Read-only caption for the branch, taken from the auxiliary data filled
                    ' earlier.
                    bus_sucursal.a_str_texto = l_dat_Cotizacion.a_str_sucursal_aux
                End If
                ' The branch is loaded for the current user whether or not the record is editable,
                ' because the blocked check below depends on it.
                Dim l_ter_sucursal As New capadatos.samm_datos.ter_sucursal(l_dat_Cotizacion.a_int_id_sucursal, f_int_usuarioActual())
                ' Same rule as for the client: any state id above 1 marks the branch as blocked.
                ' Here visibility is set before the text.
                If l_ter_sucursal.a_int_id_estadoTercero > 1 Then
                    lbl_sucursalBloqueado.Visible = True
                    ' Label text is the resource "sucursalBloqueado" followed by the branch's
                    ' state name.
                    lbl_sucursalBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & (New capadatos.samm_datos.ter_estadoTercero(l_ter_sucursal.a_int_id_estadoTercero, -1)).a_str_estadoTercero
                Else
                    lbl_sucursalBloqueado.Visible = False
                End If

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' The equipment id is set before s_bus_equipo(False), the same order used for
                    ' client and branch.
                    bus_equipo.ValorSeleccionado = l_dat_Cotizacion.a_int_id_equipo
                    bus_equipo.a_str_texto = ""
                    s_bus_equipo(False)
                Else
                    bus_equipo.a_str_texto = l_dat_Cotizacion.a_str_equipo_aux
                End If

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    bus_usuario_asesor.ValorSeleccionado = l_dat_Cotizacion.a_int_id_usuario_asesor
                    bus_usuario_asesor.a_str_texto = ""
                Else
                    bus_usuario_asesor.a_str_texto = l_dat_Cotizacion.a_str_usuario_asesor_aux
                End If

                'Objeto de la clase padre
                Dim l_dat_Documento As New capadatos.samm_datos.doc_documento(p_int_idRegistro, f_int_usuarioActual())

                'Clase Base (Respetar Orden de las Tablas en Generador 2011)
                'Bloque Auxiliares Locales
                'f_str_enlazarAuxiliares de la Clase 
                txt_documento_codigo.Text = l_dat_Cotizacion.a_str_documento_codigo
                ' The document code, number and prefix come from the quote object, while the
                ' amounts below come from the parent document.
                txt_documento_numero.Text = l_dat_Cotizacion.a_int_documento_numero
                txt_prefijo.Text = l_dat_Cotizacion.a_str_prefijo
                ' Planned subtotal, discount, VAT, total and cost are read from l_dat_Documento,
                ' the parent record loaded with the same id and user.
                txt_subtotal.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_subtotalPlaneado)
                txt_descuento.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_descuentoPlaneado)
                txt_iva.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_ivaPlaneado)
                txt_total.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_totalPlaneado)
                txt_costo.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_costoPlaneado)
                txt_rentabilidad.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_rentabilidad)
                txt_trm.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_trm)
                ' The exchange rate is written to two boxes, txt_trm and txt_cot_trm, with the
                ' same formatted value.
                txt_cot_trm.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_trm)


                'Objeto de la clase padre
                'No Heredado, Simple
                fec_fecha_fh.FechaSeleccionada = l_dat_Cotizacion.a_dat_fecha_fh

                'No Heredado, Simple
                fec_fechaSugerida_fh.FechaSeleccionada = l_dat_Cotizacion.a_dat_fechaSugerida_fh

                'No Heredado, Simple
                fec_fechaCierre_ff.FechaSeleccionada = l_dat_Cotizacion.a_dat_fechaCierre_ff

                'No Heredado, Simple
                fec_fechaLimite_fh.FechaSeleccionada = l_dat_Cotizacion.a_dat_fechaLimite_fh

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    bus_subtipoDocumento.ValorSeleccionado = l_dat_Cotizacion.a_int_id_subtipoDocumento
                    ' The subtype id must already be set when s_setPrefijo runs. The page is cast
                    ' to FormularioDocumento, and CType throws if the hosting page is of another
                    ' type.
                    CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                    ' The caption is cleared after the prefix call, following the same editable
                    ' pattern as the other lookups.
                    bus_subtipoDocumento.a_str_texto = ""
                Else
                    bus_subtipoDocumento.a_str_texto = l_dat_Cotizacion.a_str_subtipoDocumento_aux
                End If

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' Editable pattern for the related document lookup.
                    bus_documento.ValorSeleccionado = l_dat_Cotizacion.a_int_id_documento
                    bus_documento.a_str_texto = ""
                Else
                    bus_documento.a_str_texto = l_dat_Cotizacion.a_str_documento_aux
                End If

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' Supplier lookup receives its stored id when editable.
                    bus_tercero_proveedor.ValorSeleccionado = l_dat_Cotizacion.a_int_id_tercero_proveedor
                    bus_tercero_proveedor.a_str_texto = ""
                Else
                    bus_tercero_proveedor.a_str_texto = l_dat_Cotizacion.a_str_tercero_proveedor_aux
                End If

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' Priority lookup, same editable/read-only split.
                    bus_prioridadDocumento.ValorSeleccionado = l_dat_Cotizacion.a_int_id_prioridadDocumento
                    bus_prioridadDocumento.a_str_texto = ""
                Else
                    bus_prioridadDocumento.a_str_texto = l_dat_Cotizacion.a_str_prioridadDocumento_aux
                End If

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' Currency lookup, same split. The exchange-rate boxes above are filled
                    ' independently of it.
                    bus_moneda.ValorSeleccionado = l_dat_Cotizacion.a_int_id_moneda
                    bus_moneda.a_str_texto = ""
                Else
                    bus_moneda.a_str_texto = l_dat_Cotizacion.a_str_moneda_aux
                End If

                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' Document state lookup, same split.
                    bus_estadoTipoDocumento.ValorSeleccionado = l_dat_Cotizacion.a_int_id_estadoTipoDocumento
                    bus_estadoTipoDocumento.a_str_texto = ""
                Else
                    bus_estadoTipoDocumento.a_str_texto = l_dat_Cotizacion.a_str_estadoTipoDocumento_aux
                End If


                'heredado ComboPadre
                If m_bol_registroEditable Then
                    ' State-reason lookup, the last single-value lookup before the contacts list.
                    bus_motivoestado.ValorSeleccionado = l_dat_Cotizacion.a_int_id_motivoestado
                    bus_motivoestado.a_str_texto = ""
                Else
                    ' Read-only caption for the state reason.
                    bus_motivoestado.a_str_texto = l_dat_Cotizacion.a_str_motivoestado_aux
                End If


                'Bloque Multiples
                busContactos.ValorSeleccionado = samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & l_dat_Documento.a_int_id, "", "id_contacto", f_str_empresaActual("doc_documento")), "id_contacto", ",")


                '-> Asignacion de estado Formulario
                'Detectar Edicion o Nuevo No editable
                If m_bol_registroEditable Then
                    'EDICIÓN ****
                    If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True Then
                        'Nuevo Registro
                        'Guardando o Editando ?
                        a_enu_estadoFormulario = enu_estadoFormulario.edicion
                        ' Leaving here skips the consult assignment at the end of the block.
                        Exit Sub
                    End If
                    ' A positive selected id enters edit mode only when a_bln_puedeEditar is True.
                    ' Otherwise execution falls through to consult mode.
                    If a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar = True Then
                        'Nuevo Registro
                        'Guardando o Editando ?
                        a_enu_estadoFormulario = enu_estadoFormulario.edicion
                        ' Exit keeps edit mode from being overwritten by the fallback below.
                        Exit Sub
                    End If
                    'Si llega a este punto sin haber podido definir el Modo de Edición, sale bloqueada la aplicación
                    a_enu_estadoFormulario = enu_estadoFormulario.consulta
                Else
                    ' A record that failed the concurrency check is always shown in consult mode,
                    ' whatever the user's permissions.
                    a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                ' The file name is the URL segment from "doc_" up to ".aspx", plus "_" and the
                ' user id. For example, ".../doc_documento_cotizacion_N.aspx?x=1" with user 15
                ' gives doc_documento_cotizacion_N_15.dat in archivos/temp. The URL must contain
                ' "doc_" before ".aspx", or Substring raises an exception.
                Dim l_str_ArchivoSerializado As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), (Request.RawUrl.IndexOf(".aspx") - (Request.RawUrl.IndexOf("doc_")))) & "_" & f_int_usuarioActual() & ".dat"
                ' When no file exists for this page and user, nothing is bound and the controls
                ' keep their current values.
                If IO.File.Exists(l_str_ArchivoSerializado) Then
                    ' One Serializador instance performs both reads below.
                    Dim l_ser_Datos As New Serializador

                    'Objetos que se van a desserializar en este bloque
                    Dim l_dat_Cotizacion As capadatos.samm_datos.doc_documento_cotizacion
                    ' The parent document variable is filled from the same file as the quote.
                    Dim l_dat_Documento As capadatos.samm_datos.doc_documento

                    'Llamado a las funciones para desserializar los objetos
                    l_dat_Cotizacion = CType(l_ser_Datos.f_bol_desSerializar(l_str_ArchivoSerializado), capadatos.samm_datos.doc_documento_cotizacion)
                    ' The file is read a second time, and the result is cast to doc_documento.
                    ' CType throws InvalidCastException if the stored object is not of that type.
                    l_dat_Documento = CType(l_ser_Datos.f_bol_desSerializar(l_str_ArchivoSerializado), capadatos.samm_datos.doc_documento)

                    ' The concurrency flag is recomputed from the restored uid. In this path, the
                    ' lookups below are bound the same way whatever it returns.
                    a_str_uid = l_dat_Cotizacion.f_str_getUid()
                    'El formulario se debe bloquear para ediciones concurrentes
                    m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.cotizacion")

                    'Objeto de la clase 1:1
                    txt_documento_cotizacion.Text = l_dat_Cotizacion.a_str_documento_cotizacion
                    ' Quote fields are restored in the same order as in the stored-record path.
                    txt_version.Text = l_dat_Cotizacion.a_int_version
                    txt_validez.Text = l_dat_Cotizacion.a_int_validez
                    txt_contacto.Text = l_dat_Cotizacion.a_str_contacto
                    txt_cargo.Text = l_dat_Cotizacion.a_str_cargo
                    txt_email.Text = l_dat_Cotizacion.a_str_email
                    txt_telefono.Text = l_dat_Cotizacion.a_str_telefono
                    txt_encabezado.Texto = l_dat_Cotizacion.a_str_encabezado
                    txt_condiciones.Texto = l_dat_Cotizacion.a_str_condiciones
                    txt_notas.Texto = l_dat_Cotizacion.a_str_notas
                    If l_dat_Cotizacion.a_bol_esAIU = True Then
                        rbl_esAIU.SelectedValue = "1"
                    Else
                        rbl_esAIU.SelectedValue = "0"
                    End If
                    ' The AIU selection is applied before the percentages and values are written,
                    ' as in the other path.
                    rbl_esAIUSeleccionar()
                    txt_procentajeA.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_procentajeA)
                    txt_procentajeI.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_procentajeI)
                    txt_procentajeU.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_procentajeU)
                    txt_valorA.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_valorA)
                    txt_valorI.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_valorI)
                    txt_valorU.Text = String.Format("{0:F}", l_dat_Cotizacion.a_dbl_valorU)

                    'Heredado del objeto de la clase principal

                    'heredado ComboPadre
                    bus_tercero_cliente.ValorSeleccionado = l_dat_Cotizacion.a_int_id_tercero_cliente
                    ' Restore pattern: set the id, then call s_enlazar so the lookup fills its own
                    ' caption. The *_aux captions are not used here.
                    bus_tercero_cliente.s_enlazar()

                    'heredado ComboPadre
                    bus_usuarioAsignado.ValorSeleccionado = l_dat_Cotizacion.a_int_id_usuario_asignado
                    ' Assigned user is restored the same way.
                    bus_usuarioAsignado.s_enlazar()

                    bus_sucursal.ValorSeleccionado = l_dat_Cotizacion.a_int_id_sucursal
                    ' The branch lookup is rebound from its id before the blocked check that
                    ' follows.
                    bus_sucursal.s_enlazar()

                    ' Only the branch warning is recomputed here. The client blocked warning is
                    ' not evaluated in this path.
                    Dim l_ter_sucursal As New capadatos.samm_datos.ter_sucursal(l_dat_Cotizacion.a_int_id_sucursal, f_int_usuarioActual())
                    ' Same rule: a state id above 1 shows the warning with the state name.
                    If l_ter_sucursal.a_int_id_estadoTercero > 1 Then
                        lbl_sucursalBloqueado.Visible = True
                        lbl_sucursalBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & (New capadatos.samm_datos.ter_estadoTercero(l_ter_sucursal.a_int_id_estadoTercero, -1)).a_str_estadoTercero
                    Else
                        lbl_sucursalBloqueado.Visible = False
                    End If

                    'heredado ComboPadre
                    bus_equipo.ValorSeleccionado = l_dat_Cotizacion.a_int_id_equipo
                    ' Equipment is restored by id and rebound, with no s_bus_equipo call in this
                    ' path.
                    bus_equipo.s_enlazar()

                    'heredado ComboPadre
                    bus_usuario_asesor.ValorSeleccionado = l_dat_Cotizacion.a_int_id_usuario_asesor
                    ' Advisor lookup rebound from its id.
                    bus_usuario_asesor.s_enlazar()


                    'Clase Base (Respetar Orden de las Tablas en Generador 2011)
                    'Bloque Auxiliares Locales
                    'f_str_enlazarAuxiliares de la Clase 
                    txt_documento_codigo.Text = l_dat_Cotizacion.a_str_documento_codigo
                    ' Number and prefix come from the restored quote, and amounts from the
                    ' restored parent document.
                    txt_documento_numero.Text = l_dat_Cotizacion.a_int_documento_numero
                    txt_prefijo.Text = l_dat_Cotizacion.a_str_prefijo
                    ' Amounts are formatted with "{0:F}", exactly as when loading from the
                    ' database.
                    txt_subtotal.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_subtotalPlaneado)
                    txt_descuento.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_descuentoPlaneado)
                    txt_iva.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_ivaPlaneado)
                    txt_total.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_totalPlaneado)
                    txt_costo.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_costoPlaneado)
                    txt_rentabilidad.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_rentabilidad)
                    txt_trm.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_trm)
                    ' Both exchange-rate boxes again receive the same value.
                    txt_cot_trm.Text = String.Format("{0:F}", l_dat_Documento.a_dbl_trm)

                    'Objeto de la clase padre
                    'No Heredado, Simple
                    fec_fecha_fh.FechaSeleccionada = l_dat_Cotizacion.a_dat_fecha_fh

                    'No Heredado, Simple
                    fec_fechaSugerida_fh.FechaSeleccionada = l_dat_Cotizacion.a_dat_fechaSugerida_fh

                    'No Heredado, Simple
                    fec_fechaCierre_ff.FechaSeleccionada = l_dat_Cotizacion.a_dat_fechaCierre_ff

                    'No Heredado, Simple
                    fec_fechaLimite_fh.FechaSeleccionada = l_dat_Cotizacion.a_dat_fechaLimite_fh

                    'heredado ComboPadre
                    bus_subtipoDocumento.ValorSeleccionado = l_dat_Cotizacion.a_int_id_subtipoDocumento
                    ' The prefix is computed before the subtype lookup rebinds itself.
                    CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                    ' s_enlazar refreshes the subtype caption after its id and the prefix are set.
                    bus_subtipoDocumento.s_enlazar()

                    'heredado ComboPadre
                    bus_documento.ValorSeleccionado = l_dat_Cotizacion.a_int_id_documento
                    ' Related document lookup restored from its id.
                    bus_documento.s_enlazar()

                    'heredado ComboPadre
                    bus_tercero_proveedor.ValorSeleccionado = l_dat_Cotizacion.a_int_id_tercero_proveedor
                    ' Supplier lookup restored from its id.
                    bus_tercero_proveedor.s_enlazar()

                    'heredado ComboPadre
                    bus_prioridadDocumento.ValorSeleccionado = l_dat_Cotizacion.a_int_id_prioridadDocumento
                    ' Priority lookup restored from its id.
                    bus_prioridadDocumento.s_enlazar()

                    'heredado ComboPadre
                    bus_moneda.ValorSeleccionado = l_dat_Cotizacion.a_int_id_moneda
                    ' Currency lookup restored from its id.
                    bus_moneda.s_enlazar()

                    'heredado ComboPadre
                    bus_estadoTipoDocumento.ValorSeleccionado = l_dat_Cotizacion.a_int_id_estadoTipoDocumento
                    ' Document state lookup restored from its id.
                    bus_estadoTipoDocumento.s_enlazar()

                    'heredado ComboPadre
                    bus_motivoestado.ValorSeleccionado = l_dat_Cotizacion.a_int_id_motivoestado
                    ' State reason is the last single lookup. The contacts list after it is also
                    ' rebound explicitly.
                    bus_motivoestado.s_enlazar()


                    'Bloque Multiples
                    busContactos.ValorSeleccionado = samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & l_dat_Documento.a_int_id, "", "id_contacto", f_str_empresaActual("doc_documento")), "id_contacto", ",")
                    '-> Repoblar & enlazar busquedas 
                    busContactos.s_enlazar()
                End If

            End If

        End Sub
#End Region

    End Class
End Namespace
