' Adds two kinds of behaviour to a work-order document user control: help balloons on its fields,
' and a search mode with ranged inputs. The same routines also prefill the contact section from a
' tercero, a sucursal, an equipo or the contacts picked in busContactos. The help routines either
' put client-side handlers that call s_mostrarBocadillo on plain inputs or hand the text to custom
' controls through TextoBocadillo or textoBocadillo; quitarToolTipAyuda blanks those values. The
' prefill overloads share the lookup selections on the control. s_llenarcontroles for a sucursal
' or equipo can first give busContactos a default through s_llenarContactosPorSucursal, and the
' parameterless s_llenarcontroles reads that selection back.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits formularioASCX

#Region "Funciones Privadas"

    ''' <summary>
    ''' Puts the help text on each field in one of two ways. Plain text boxes and radio lists get
    ''' client handlers with the resource text embedded as a JavaScript string argument to
    ''' s_mostrarBocadillo. The custom text, date and lookup controls receive the text through their
    ''' TextoBocadillo or textoBocadillo property and render the balloon themselves. Calling this
    ''' again rewrites the same attribute keys rather than stacking handlers, because Attributes.Add
    ''' replaces an existing key.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        'Header
        txt_documento_ot.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_documento_ot & "')")
        txt_documento_ot.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_documento_ot & "')")
        ' Hiding on both blur and keypress means the balloon disappears when the user leaves the
        ' field or starts typing in it, while click and focus bring it back.
        txt_documento_ot.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_documento_ot.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")


        'Sección 1
        txt_motivoServicio.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_motivoservicio
        ' Radio lists get no blur or keypress hiding. While the pointer is over the list,
        ' document.onmousedown is cleared so clicking an option does not close the balloon.
        ' Leaving the list restores ocultar_bocadillo, so the next click elsewhere on the page
        ' hides it.
        rbl_enTaller.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_entaller & "')")
        rbl_enTaller.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_entaller & "')")
        rbl_enTaller.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_enTaller.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
        txt_diagnosticoInicial.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_diagnosticoinicial

        'Sección 2
        txt_contacto.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_contacto & "')")
        txt_contacto.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_contacto & "')")
        txt_contacto.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_contacto.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_cargo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_cargo & "')")
        txt_cargo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_cargo & "')")
        txt_cargo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_cargo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_telefono.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_telefono & "')")
        txt_telefono.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_telefono & "')")
        txt_telefono.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_telefono.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_fax.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_fax & "')")
        txt_fax.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_fax & "')")
        txt_fax.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_fax.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_email.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_email & "')")
        txt_email.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_email & "')")
        txt_email.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_email.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_direccionUbicacion.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_direccionubicacion & "')")
        txt_direccionUbicacion.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_direccionubicacion & "')")
        txt_direccionUbicacion.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_direccionUbicacion.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_duracionEstimada.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_duracionestimada & "')")
        txt_duracionEstimada.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_duracionestimada & "')")
        txt_duracionEstimada.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_duracionEstimada.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        ' Date controls take the text through their own property, so no client attributes are
        ' written for them here.
        fec_fechaGarantia_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_fechagarantia_ff
        fec_fechaCompromiso_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_fechacompromiso_fh

        'Sección 3
        txt_trabajos.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_trabajos
        txt_recomendaciones.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_recomendaciones
        txt_compromisos.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_compromisos
        txt_reclamacionFabrica.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_reclamacionfabrica & "')")
        txt_reclamacionFabrica.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_reclamacionfabrica & "')")
        txt_reclamacionFabrica.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_reclamacionFabrica.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_porcentajeCliente.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajecliente & "')")
        txt_porcentajeCliente.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajecliente & "')")
        txt_porcentajeCliente.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_porcentajeCliente.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_porcentajeDistribuidor.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajedistribuidor & "')")
        txt_porcentajeDistribuidor.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajedistribuidor & "')")
        txt_porcentajeDistribuidor.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_porcentajeDistribuidor.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_porcentajeFabricante.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajefabricante & "')")
        txt_porcentajeFabricante.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajefabricante & "')")
        txt_porcentajeFabricante.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_porcentajeFabricante.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        ' Same pointer handling as rbl_enTaller, so a click on one of the options keeps the
        ' balloon open.
        rbl_segunTempario.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_seguntempario & "')")
        rbl_segunTempario.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_seguntempario & "')")
        rbl_segunTempario.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_segunTempario.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
        rbl_distribuyeCentros.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_distribuyecentros & "')")
        rbl_distribuyeCentros.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_distribuyecentros & "')")
        rbl_distribuyeCentros.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_distribuyeCentros.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")


        'busqueda
        bus_tipoServicio.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_tiposervicio
        bus_equipo.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_equipo
        bus_usuario_coordinador.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_usuario_coordinador
        bus_motivoCancelacion.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_motivocancelacion
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_sucursal
        bus_sistema.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_sistema
        bus_departamentoSolicitud.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_departamentosolicitud
        bus_contrato.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_contrato

        'General
        txt_documento_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')")
        txt_documento_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')")
        txt_documento_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_documento_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_documento_numero.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')")
        txt_documento_numero.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')")
        txt_documento_numero.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_documento_numero.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_prefijo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')")
        txt_prefijo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')")
        txt_prefijo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_prefijo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
        fec_fechaSugerida_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
        fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff
        fec_fechaLimite_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechalimite_fh
        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento
        bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente
        bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor
        bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento
        ' The zone lookup sits in the General block but takes its text from a doc_documento_ot
        ' resource key, not a doc_documento key.
        bus_zona.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_zona
        ' The taxonomy text is fetched by resource file and key name through
        ' web.f_str_textoDesdeArchivoRecurso instead of a typed resource property.
        tax_taxonomia.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "taxonomia")
    End Sub

    ''' <summary>
    ''' Removes the help by overwriting onclick and onfocus with empty strings and blanking the
    ''' balloon properties. The onblur, onkeypress, onmouseover and onmouseout handlers set by
    ''' establecerToolTipAyuda stay in place, so the hide-only behaviour keeps running. The set of
    ''' controls cleared here does not match establecerToolTipAyuda one for one: it also blanks
    ''' txt_ComentarioCancelada, txt_Comentarios and bus_tercero.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        'Header
        txt_documento_ot.Attributes.Add("onclick", "")
        txt_documento_ot.Attributes.Add("onfocus", "")


        'Sección 1
        txt_motivoServicio.TextoBocadillo = ""
        ' Only the show handlers of the radio list are blanked; its mouse handlers keep toggling
        ' document.onmousedown.
        rbl_enTaller.Attributes.Add("onclick", "")
        rbl_enTaller.Attributes.Add("onfocus", "")
        txt_diagnosticoInicial.TextoBocadillo = ""

        'Sección 2
        txt_contacto.Attributes.Add("onclick", "")
        txt_contacto.Attributes.Add("onfocus", "")
        txt_cargo.Attributes.Add("onclick", "")
        txt_cargo.Attributes.Add("onfocus", "")
        txt_telefono.Attributes.Add("onclick", "")
        txt_telefono.Attributes.Add("onfocus", "")
        txt_fax.Attributes.Add("onclick", "")
        txt_fax.Attributes.Add("onfocus", "")
        txt_email.Attributes.Add("onclick", "")
        txt_email.Attributes.Add("onfocus", "")
        txt_direccionUbicacion.Attributes.Add("onclick", "")
        txt_direccionUbicacion.Attributes.Add("onfocus", "")
        txt_duracionEstimada.Attributes.Add("onclick", "")
        txt_duracionEstimada.Attributes.Add("onfocus", "")
        ' These two comment fields get blank text here even though establecerToolTipAyuda gives
        ' them no help text.
        txt_ComentarioCancelada.TextoBocadillo = ""
        txt_Comentarios.TextoBocadillo = ""
        fec_fechaGarantia_ff.TextoBocadillo = ""
        fec_fechaCompromiso_fh.TextoBocadillo = ""

        'Sección 3
        txt_trabajos.TextoBocadillo = ""
        txt_recomendaciones.TextoBocadillo = ""
        txt_compromisos.TextoBocadillo = ""
        txt_reclamacionFabrica.Attributes.Add("onclick", "")
        txt_reclamacionFabrica.Attributes.Add("onfocus", "")
        txt_porcentajeCliente.Attributes.Add("onclick", "")
        txt_porcentajeCliente.Attributes.Add("onfocus", "")
        txt_porcentajeDistribuidor.Attributes.Add("onclick", "")
        txt_porcentajeDistribuidor.Attributes.Add("onfocus", "")
        txt_porcentajeFabricante.Attributes.Add("onclick", "")
        txt_porcentajeFabricante.Attributes.Add("onfocus", "")
        rbl_segunTempario.Attributes.Add("onclick", "")
        rbl_segunTempario.Attributes.Add("onfocus", "")
        rbl_distribuyeCentros.Attributes.Add("onclick", "")
        rbl_distribuyeCentros.Attributes.Add("onfocus", "")


        'busqueda
        bus_tipoServicio.textoBocadillo = ""
        bus_equipo.textoBocadillo = ""
        bus_usuario_coordinador.textoBocadillo = ""
        bus_motivoCancelacion.textoBocadillo = ""
        ' bus_tercero is blanked here alongside the tercero cliente and proveedor lookups cleared
        ' in the General block.
        bus_tercero.textoBocadillo = ""
        bus_sucursal.textoBocadillo = ""
        bus_sistema.textoBocadillo = ""
        bus_departamentoSolicitud.textoBocadillo = ""
        bus_contrato.textoBocadillo = ""

        'General
        txt_documento_codigo.Attributes.Add("onclick", "")
        txt_documento_codigo.Attributes.Add("onfocus", "")
        txt_documento_numero.Attributes.Add("onclick", "")
        txt_documento_numero.Attributes.Add("onfocus", "")
        txt_prefijo.Attributes.Add("onclick", "")
        txt_prefijo.Attributes.Add("onfocus", "")
        fec_fecha_fh.TextoBocadillo = ""
        fec_fechaSugerida_fh.TextoBocadillo = ""
        fec_fechaCierre_ff.TextoBocadillo = ""
        fec_fechaLimite_fh.TextoBocadillo = ""
        bus_subtipoDocumento.textoBocadillo = ""
        bus_tercero_cliente.textoBocadillo = ""
        bus_tercero_proveedor.textoBocadillo = ""
        bus_prioridadDocumento.textoBocadillo = ""
        bus_zona.textoBocadillo = ""
        ' Clearing taxonomy last mirrors the order of the setter, so the two methods can be
        ' compared block by block.
        tax_taxonomia.textoBocadillo = ""


    End Sub

    ''' <summary>
    ''' Switches the form into search mode. Each ranged field is paired with its _bus twin, and the
    ''' desde and a resource labels are shown between the two inputs. After that the general
    ''' document fields that normally stay locked are opened so they can hold criteria. Every step
    ''' here has a counterpart in s_ocultarControlesBusqueda, apart from the fec_fecha_fh enable and
    ''' the compromise-date flag.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        'Numero de Documendo
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        txt_documento_numero_bus.Visible = True
        'Duracion Estimada
        lbl_duracionEstimada_busDesde.Text = Resources.res_controles.desde
        lbl_duracionEstimada_busA.Text = Resources.res_controles.a
        lbl_duracionEstimada_busDesde.Visible = True
        lbl_duracionEstimada_busA.Visible = True
        txt_duracionEstimada_bus.Visible = True
        'Fecha de garantia
        lbl_fechaGarantia_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaGarantia_ff_busA.Text = Resources.res_controles.a
        lbl_fechaGarantia_ff_busDesde.Visible = True
        lbl_fechaGarantia_ff_busA.Visible = True
        fec_fechaGarantia_ff_bus.Visible = True
        'Fecha Compromiso
        lbl_fechaCompromiso_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaCompromiso_fh_busA.Text = Resources.res_controles.a
        lbl_fechaCompromiso_fh_busDesde.Visible = True
        lbl_fechaCompromiso_fh_busA.Visible = True
        fec_fechaCompromiso_fh_bus.Visible = True

        'Porcentaje Cliente
        lbl_porcentajeCliente_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeCliente_busA.Text = Resources.res_controles.a
        lbl_porcentajeCliente_busDesde.Visible = True
        lbl_porcentajeCliente_busA.Visible = True
        txt_porcentajeCliente_bus.Visible = True

        'Porcentaje Distribuidor
        lbl_porcentajeDistribuidor_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeDistribuidor_busA.Text = Resources.res_controles.a
        lbl_porcentajeDistribuidor_busDesde.Visible = True
        lbl_porcentajeDistribuidor_busA.Visible = True
        txt_porcentajeDistribuidor_bus.Visible = True

        'Porcentaje Fabricante
        lbl_porcentajeFabricante_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeFabricante_busA.Text = Resources.res_controles.a
        lbl_porcentajeFabricante_busDesde.Visible = True
        lbl_porcentajeFabricante_busA.Visible = True
        txt_porcentajeFabricante_bus.Visible = True


        'Fecha de documento creado
        lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fecha_fh_busA.Text = Resources.res_controles.a
        lbl_fecha_fh_busDesde.Visible = True
        lbl_fecha_fh_busA.Visible = True
        fec_fecha_fh_bus.Visible = True

        'Fecha sugerida para aprovacion
        lbl_fechaSugerida_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaSugerida_fh_busA.Text = Resources.res_controles.a
        lbl_fechaSugerida_fh_busDesde.Visible = True
        lbl_fechaSugerida_fh_busA.Visible = True
        fec_fechaSugerida_fh_bus.Visible = True

        'Fecha de documento cerrado
        lbl_fechaCierre_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaCierre_ff_busA.Text = Resources.res_controles.a
        lbl_fechaCierre_ff_busDesde.Visible = True
        lbl_fechaCierre_ff_busA.Visible = True
        fec_fechaCierre_ff_bus.Visible = True

        'Fecha de documento
        lbl_fechaLimite_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaLimite_fh_busA.Text = Resources.res_controles.a
        lbl_fechaLimite_fh_busDesde.Visible = True
        lbl_fechaLimite_fh_busA.Visible = True
        fec_fechaLimite_fh_bus.Visible = True

        'General
        fec_fecha_fh.a_bol_deshabilitar = False
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False
        ' The prefix is locked through the raw HTML readonly attribute, which only the browser
        ' enforces. The number uses the TextBox ReadOnly property, so both mechanisms have to be
        ' undone separately here and set again in s_ocultarControlesBusqueda.
        txt_prefijo.Attributes.Remove("readonly")
        txt_documento_numero.ReadOnly = False

        ' Clears a_bln_obligatorio on the commitment date. Neither method in this file sets it
        ' back to True.
        fec_fechaCompromiso_fh.a_bln_obligatorio = False
    End Sub


    ''' <summary>
    ''' Leaves search mode by hiding every _bus twin and its range labels. It then relocks the
    ''' closing date, the limit date, the prefix and the number in the same two ways they were
    ''' unlocked.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        'Numero
        txt_documento_numero_bus.Visible = False
        ' Emptying the text hides these labels in effect, matching the show side, which never
        ' toggles their visibility.
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""
        'Duracion Estimada
        lbl_duracionEstimada_busDesde.Visible = False
        lbl_duracionEstimada_busA.Visible = False
        txt_duracionEstimada_bus.Visible = False
        'Fecha de garantia
        lbl_fechaGarantia_ff_busDesde.Visible = False
        lbl_fechaGarantia_ff_busA.Visible = False
        fec_fechaGarantia_ff_bus.Visible = False
        'Fecha Compromiso
        lbl_fechaCompromiso_fh_busDesde.Visible = False
        lbl_fechaCompromiso_fh_busA.Visible = False
        fec_fechaCompromiso_fh_bus.Visible = False

        'Porcentaje Cliente
        lbl_porcentajeCliente_busDesde.Visible = False
        lbl_porcentajeCliente_busA.Visible = False
        txt_porcentajeCliente_bus.Visible = False

        'Porcentaje Distribuidor
        lbl_porcentajeDistribuidor_busDesde.Visible = False
        lbl_porcentajeDistribuidor_busA.Visible = False
        txt_porcentajeDistribuidor_bus.Visible = False

        'Porcentaje Fabricante
        lbl_porcentajeFabricante_busDesde.Visible = False
        lbl_porcentajeFabricante_busA.Visible = False
        txt_porcentajeFabricante_bus.Visible = False


        'Fecha de documento creado
        lbl_fecha_fh_busDesde.Visible = False
        lbl_fecha_fh_busA.Visible = False
        fec_fecha_fh_bus.Visible = False

        'Fecha sugerida para aprovacion
        lbl_fechaSugerida_fh_busDesde.Visible = False
        lbl_fechaSugerida_fh_busA.Visible = False
        fec_fechaSugerida_fh_bus.Visible = False


        'Fecha de documento cerrado
        lbl_fechaCierre_ff_busDesde.Visible = False
        lbl_fechaCierre_ff_busA.Visible = False
        fec_fechaCierre_ff_bus.Visible = False

        'Fecha de documento
        lbl_fechaLimite_fh_busDesde.Visible = False
        lbl_fechaLimite_fh_busA.Visible = False
        fec_fechaLimite_fh_bus.Visible = False

        'General
        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True
    End Sub

#Region "Llenar Controles Sección 2"

    ''' <summary>
    ''' Copies the tercero's own contact, email, fax, phone and address into the contact section;
    ''' cargo is left as it was. When the tercero has no contact name, the method falls back to
    ''' ter_contacto rows and overwrites all six fields, cargo included, from the first row
    ''' returned. If that query finds nothing, the fields keep the tercero values, including the
    ''' empty contact.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As ter_tercero)
        With p_obj
            txt_contacto.Text = .a_str_contacto
            txt_email.Text = .a_str_email
            txt_fax.Text = .a_str_fax
            txt_telefono.Text = .a_str_telefono
            txt_direccionUbicacion.Texto = .a_str_direccion
        End With

        'con base al tercero cliente obtenido, tambien se buscan los datos de contacto para ingresar dejarlos como predeterminados
        If txt_contacto.Text = "" Then
            ' The filter keeps rows whose seg_usuario_id_perfil is 3 or whose id_usuario is 0,
            ' limited to that tercero. No sort order is passed, so "first row" is whatever order
            ' the query returns. This call passes the table name to web.f_str_empresaActual, while
            ' the other calls in this file pass nothing.
            Dim _dtt_resultados As DataTable = ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "", web.f_str_empresaActual("ter_contacto"))
            If _dtt_resultados.Rows.Count > 0 Then
                txt_contacto.Text = Convert.ToString(_dtt_resultados.Rows(0).Item("contacto"))
                txt_direccionUbicacion.Texto = Convert.ToString(_dtt_resultados.Rows(0).Item("direccion"))
                txt_telefono.Text = Convert.ToString(_dtt_resultados.Rows(0).Item("telefono"))
                txt_fax.Text = Convert.ToString(_dtt_resultados.Rows(0).Item("fax"))
                txt_email.Text = Convert.ToString(_dtt_resultados.Rows(0).Item("email"))
                txt_cargo.Text = Convert.ToString(_dtt_resultados.Rows(0).Item("cargo"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the section from a sucursal. First it may default busContactos from the sucursal's
    ''' contact links. It then sets the client lookup to the sucursal's tercero unconditionally,
    ''' sets the zone only when the zone lookup holds -1, and overwrites contact, email, fax, phone
    ''' and address with the sucursal's values. The parameterless overload is not called here, so a
    ''' contact defaulted into busContactos does not change these text fields.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj_sucursal As ter_sucursal)
        With p_obj_sucursal
            s_llenarContactosPorSucursal(.a_int_id)

            bus_tercero_cliente.ValorSeleccionado = .a_int_id_tercero
            If bus_zona.ValorSeleccionado = -1 Then
                bus_zona.ValorSeleccionado = .a_int_id_zona
            End If
            txt_contacto.Text = .a_str_contacto
            txt_email.Text = .a_str_Email
            txt_fax.Text = .a_str_Fax
            txt_telefono.Text = .a_str_telefono
            txt_direccionUbicacion.Texto = .a_str_Direccion
        End With
    End Sub

    ''' <summary>
    ''' Defaults busContactos to the sucursal's single contact, and only when no contact is selected
    ''' yet. Active rows in ter_contacto_sucursal give the contact ids. Those ids are joined into an
    ''' IN list and looked up in ter_contacto, and the selection is made only when exactly one
    ''' contact comes back. For example, links to contacts 7 and 9 return two rows and leave
    ''' busContactos empty for the user to choose. A single link to 7 selects 7.
    ''' </summary>
    Public Sub s_llenarContactosPorSucursal(p_int_idSucursal As Integer)
        If busContactos.ValorSeleccionado = "" Then
            Dim _dtt_carassSucursales As DataTable = ter_contacto_sucursal.f_dttter_contacto_sucursales(String.Format("id_sucursal = {0} and active = 1", p_int_idSucursal), String.Empty, "id, id_sucursal, id_contacto", web.f_str_empresaActual)
            If _dtt_carassSucursales.Rows.Count > 0 Then

                ' Because the links are resolved through an IN query, two link rows pointing at
                ' the same contact still return one row, so that case still counts as a single
                ' contact and is selected.
                Dim _dtt_contactosSucursal As DataTable = ter_contacto.f_dttter_contactos(String.Format("id in ({0})", Miscelanea.f_str_campoToComas(_dtt_carassSucursales, "id_contacto", ",")), String.Empty, "id", web.f_str_empresaActual)
                If _dtt_contactosSucursal.Rows.Count = 1 Then
                    busContactos.ValorSeleccionado = _dtt_contactosSucursal.Rows(0)("id")
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the section from an equipo without overriding earlier choices. Sucursal, client,
    ''' system and provider lookups are set only while they still hold -1. The zone follows the
    ''' equipo whenever the equipo's zone id is above zero. Phone, contact name and location always
    ''' take the equipo's values, while fax, email and cargo are left untouched.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As equ_equipo)
        With p_obj
            If bus_sucursal.ValorSeleccionado = -1 Then
                bus_sucursal.ValorSeleccionado = .a_int_id_sucursal
                ' The sucursal's contact default is tried only on the branch that also fills the
                ' sucursal, so an equipo on an already chosen sucursal does not change
                ' busContactos.
                s_llenarContactosPorSucursal(.a_int_id_sucursal)
            End If
            If bus_tercero_cliente.ValorSeleccionado = -1 Then
                bus_tercero_cliente.ValorSeleccionado = .a_int_id_tercero
            End If
            If bus_sistema.ValorSeleccionado = -1 Then
                bus_sistema.ValorSeleccionado = .a_int_id_sistema
            End If
            If bus_tercero_proveedor.ValorSeleccionado = -1 Then
                ' The provider comes from Equipo.f_int_terceroServicio rather than a field of
                ' p_obj, and only fills an empty provider lookup.
                bus_tercero_proveedor.ValorSeleccionado = Equipo.f_int_terceroServicio(p_obj)
            End If
            If .a_int_id_zona > 0 Then
                bus_zona.ValorSeleccionado = .a_int_id_zona
            End If

            txt_telefono.Text = .a_str_telefonoContacto
            txt_contacto.Text = .a_str_nombreContacto
            txt_direccionUbicacion.Texto = .a_str_ubicacion
        End With
    End Sub

    ''' <summary>
    ''' Fills the contact section from the contacts selected in busContactos, which can hold one id
    ''' or a comma list. The ids are normalized by f_str_listaIdsEnteros before they go into the IN
    ''' filter. An empty selection or a non-numeric entry makes Integer.Parse throw before any query
    ''' runs.
    ''' </summary>
    Public Sub s_llenarcontroles()
        Dim _dtt_Contacto As DataTable = ter_contacto.f_dttter_contactos(" id in (" & f_str_listaIdsEnteros(busContactos.ValorSeleccionado) & ")", "", "", web.f_str_empresaActual())
        ' With more than one contact, each column goes through Miscelanea.f_str_campoToComas and
        ' replaces whatever the field already holds.
        If _dtt_Contacto.Rows.Count > 1 Then
            txt_telefono.Text = Miscelanea.f_str_campoToComas(_dtt_Contacto, "telefono", ",")
            txt_contacto.Text = Miscelanea.f_str_campoToComas(_dtt_Contacto, "contacto", ",")
            txt_fax.Text = Miscelanea.f_str_campoToComas(_dtt_Contacto, "Fax", ",")
            txt_email.Text = Miscelanea.f_str_campoToComas(_dtt_Contacto, "email", ",")
            txt_direccionUbicacion.Texto = Miscelanea.f_str_campoToComas(_dtt_Contacto, "direccion", ",")
            txt_cargo.Text = Miscelanea.f_str_campoToComas(_dtt_Contacto, "cargo", ",")
        Else
            ' Reached with one row or none. The single contact is loaded through the ter_contacto
            ' constructor, so busContactos.ValorSeleccionado must convert with CInt to one
            ' integer. The company string must also convert to an integer.
            With New ter_contacto(CInt(busContactos.ValorSeleccionado), CInt(web.f_str_empresaActual()))
                txt_telefono.Text = .a_str_telefono
                txt_contacto.Text = .a_str_contacto
                txt_fax.Text = .a_str_Fax
                txt_email.Text = .a_str_Email
                txt_direccionUbicacion.Texto = .a_str_Direccion
                txt_cargo.Text = .a_str_cargo
            End With
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds a comma list of ids so that only parsed integers reach the SQL text. Each part is
    ''' trimmed, parsed with Integer.Parse and written back in invariant culture. For example, " 12,
    ''' 5" becomes "12,5". An empty string, an empty part such as the tail of "3," or any
    ''' non-numeric part throws FormatException, and a value outside Int32 throws OverflowException.
    ''' </summary>
    Private Function f_str_listaIdsEnteros(ByVal p_str_valores As String) As String
        Dim _arr_ids As String() = CStr(p_str_valores).Split(","c)
        For _int_i As Integer = 0 To _arr_ids.Length - 1
            _arr_ids(_int_i) = Integer.Parse(_arr_ids(_int_i).Trim()).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next
        Return String.Join(",", _arr_ids)
    End Function

    ''' <summary>
    ''' Limits the system lookup to active systems linked to the equipo's catalog entry and version
    ''' through the cat_sistema_catalogo.equipo table. It then calls s_enlazar so the lookup is
    ''' rebound with that temporary filter. Both ids are concatenated into the filter text, so the
    ''' equipo must already have them loaded.
    ''' </summary>
    Public Sub s_filtrarSistema(ByVal p_obj As equ_equipo)
        bus_sistema.a_str_filtroTemporal = "id in (select id_sistema from [cat_sistema_catalogo.equipo] where active=1 and [id_catalogo.equipo]=" & p_obj.a_int_id_catalogo_equipo & " and id_versionEquipo=" & p_obj.a_int_id_versionEquipo & ")"
        bus_sistema.s_enlazar()
    End Sub

#End Region

#End Region

End Class
End Namespace
