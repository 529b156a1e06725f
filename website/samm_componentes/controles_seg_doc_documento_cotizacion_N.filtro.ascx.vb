' Builds a SQL WHERE-clause fragment for searching quotation documents from the values entered in
' this filter control, and attaches client-side help balloons to its inputs. f_str_obtenerFiltro
' starts from a condition that is always true. It then appends one AND-joined predicate for each
' input that holds a value: substring LIKE matches for free text, inclusive lower and upper bounds
' from paired numeric and date inputs, and equality on ids from the bus_ selectors. Numeric bounds
' go through f_str_valorNumerico, which either returns the typed text or substitutes NULL.
' establecerToolTipAyuda only sets attributes and balloon-text properties on the same controls and
' takes no part in the filter string.
Imports samm_logica
Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Overrides the formularioASCX member, so any caller holding the base type receives this
    ''' quotation-specific filter. The controls' current values are read on every call, and nothing
    ''' is kept between calls. Predicates are appended in a fixed order, but because they are all
    ''' AND-joined the order does not change which rows match.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String


        Dim str_filtro As String
        ' Starting from the always-true "1=1" lets every later predicate begin with " and "
        ' without checking whether it is the first. When no input is filled, the method returns
        ' just "1=1", which matches every row.
        str_filtro = "1=1"

        ' Text inputs become substring matches: the value is wrapped in % wildcards and each
        ' single quote is doubled so it stays inside the SQL literal. For example, abc gives " and
        ' [documento.cotizacion] like '%abc%'", and a'b gives "like '%a''b%'".
        If CType(txt_documento_cotizacion.Text, String) <> "" Then
            str_filtro = str_filtro & " and [documento.cotizacion] like '%" & CType(txt_documento_cotizacion.Text, String).Replace("'", "''") & "%'"
        End If

        ' Each numeric column has a pair of inputs: the plain txt_ box sets an inclusive lower
        ' bound (>=) and the _bus box sets an inclusive upper bound (<=). Either bound can be used
        ' alone. For example, version 2 and version_bus 5 yield " and [version] >= 2 and [version]
        ' <= 5". A lower bound greater than the upper bound matches no rows.
        If CType(txt_version.Text, String) <> "" Then
            str_filtro = str_filtro & " and [version] >= " & f_str_valorNumerico(txt_version.Text) & ""
        End If

        If CType(txt_version_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [version] <= " & f_str_valorNumerico(txt_version_bus.Text) & ""
        End If

        If CType(txt_validez.Text, String) <> "" Then
            str_filtro = str_filtro & " and [validez] >= " & f_str_valorNumerico(txt_validez.Text) & ""
        End If

        If CType(txt_validez_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [validez] <= " & f_str_valorNumerico(txt_validez_bus.Text) & ""
        End If

        If CType(txt_contacto.Text, String) <> "" Then
            str_filtro = str_filtro & " and [contacto] like '%" & CType(txt_contacto.Text, String).Replace("'", "''") & "%'"
        End If

        If CType(txt_cargo.Text, String) <> "" Then
            str_filtro = str_filtro & " and [cargo] like '%" & CType(txt_cargo.Text, String).Replace("'", "''") & "%'"
        End If

        If CType(txt_email.Text, String) <> "" Then
            str_filtro = str_filtro & " and [email] like '%" & CType(txt_email.Text, String).Replace("'", "''") & "%'"
        End If

        If CType(txt_telefono.Text, String) <> "" Then
            str_filtro = str_filtro & " and [telefono] like '%" & CType(txt_telefono.Text, String).Replace("'", "''") & "%'"
        End If

        ' These three inputs expose their value through a Texto property instead of Text, but they
        ' are turned into the same quoted LIKE predicate as the plain text boxes.
        If CType(txt_encabezado.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [encabezado] like '%" & CType(txt_encabezado.Texto, String).Replace("'", "''") & "%'"
        End If

        If CType(txt_condiciones.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [condiciones] like '%" & CType(txt_condiciones.Texto, String).Replace("'", "''") & "%'"
        End If

        If CType(txt_notas.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [notas] like '%" & CType(txt_notas.Texto, String).Replace("'", "''") & "%'"
        End If

        ' An empty SelectedValue means no choice was made, so no predicate is added. Any other
        ' selected value is appended directly after "=" with no quoting and no call to
        ' f_str_valorNumerico.
        If CType(rbl_esAIU.SelectedValue, String) <> "" Then
            str_filtro = str_filtro & " and [esAIU] = " & rbl_esAIU.SelectedValue & ""
        End If


        If CType(txt_procentajeA.Text, String) <> "" Then
            str_filtro = str_filtro & " and [procentajeA] >= " & f_str_valorNumerico(txt_procentajeA.Text) & ""
        End If

        If CType(txt_procentajeA_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [procentajeA] <= " & f_str_valorNumerico(txt_procentajeA_bus.Text) & ""
        End If

        If CType(txt_procentajeI.Text, String) <> "" Then
            str_filtro = str_filtro & " and [procentajeI] >= " & f_str_valorNumerico(txt_procentajeI.Text) & ""
        End If

        If CType(txt_procentajeI_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [procentajeI] <= " & f_str_valorNumerico(txt_procentajeI_bus.Text) & ""
        End If

        If CType(txt_procentajeU.Text, String) <> "" Then
            str_filtro = str_filtro & " and [procentajeU] >= " & f_str_valorNumerico(txt_procentajeU.Text) & ""
        End If

        If CType(txt_procentajeU_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [procentajeU] <= " & f_str_valorNumerico(txt_procentajeU_bus.Text) & ""
        End If

        If CType(txt_valorA.Text, String) <> "" Then
            str_filtro = str_filtro & " and [valorA] >= " & f_str_valorNumerico(txt_valorA.Text) & ""
        End If

        If CType(txt_valorA_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [valorA] <= " & f_str_valorNumerico(txt_valorA_bus.Text) & ""
        End If

        If CType(txt_valorI.Text, String) <> "" Then
            str_filtro = str_filtro & " and [valorI] >= " & f_str_valorNumerico(txt_valorI.Text) & ""
        End If

        If CType(txt_valorI_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [valorI] <= " & f_str_valorNumerico(txt_valorI_bus.Text) & ""
        End If

        If CType(txt_valorU.Text, String) <> "" Then
            str_filtro = str_filtro & " and [valorU] >= " & f_str_valorNumerico(txt_valorU.Text) & ""
        End If

        If CType(txt_valorU_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [valorU] <= " & f_str_valorNumerico(txt_valorU_bus.Text) & ""
        End If

        ' The bus_ selectors report -1 when nothing is chosen. Any other value is appended
        ' unquoted as an equality on the id column, for example " and [id_sucursal] =7".
        If bus_sucursal.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If

        If bus_equipo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If

        If bus_usuario_asesor.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_usuario_asesor] =" & bus_usuario_asesor.ValorSeleccionado
        End If

        'Documentos

        If CType(txt_documento_codigo.Text, String) <> "" Then
            ' From here on, the predicates target the general document columns. These carry the
            ' doc_documento_cotizacion_ prefix in the queried source, while the quotation-specific
            ' columns above use bare names.
            str_filtro = str_filtro & " and [doc_documento_cotizacion_documento_codigo] like '%" & CType(txt_documento_codigo.Text, String).Replace("'", "''") & "%'"
        End If

        If CType(txt_documento_numero.Text, String) <> "" Then
            ' The document number uses the same inclusive lower and upper bound pairing as the
            ' other numeric ranges.
            str_filtro = str_filtro & " and [doc_documento_cotizacion_documento_numero] >= " & f_str_valorNumerico(txt_documento_numero.Text) & ""
        End If

        If CType(txt_documento_numero_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_documento_numero] <= " & f_str_valorNumerico(txt_documento_numero_bus.Text) & ""
        End If


        If CType(txt_prefijo.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_prefijo] like '%" & CType(txt_prefijo.Text, String).Replace("'", "''") & "%'"
        End If

        If CType(txt_subtotal.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_subtotal] >= " & f_str_valorNumerico(txt_subtotal.Text) & ""
        End If

        If CType(txt_subtotal_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_subtotal] <= " & f_str_valorNumerico(txt_subtotal_bus.Text) & ""
        End If

        If CType(txt_descuento.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_descuento] >= " & f_str_valorNumerico(txt_descuento.Text) & ""
        End If

        If CType(txt_descuento_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_descuento] <= " & f_str_valorNumerico(txt_descuento_bus.Text) & ""
        End If

        If CType(txt_iva.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_iva] >= " & f_str_valorNumerico(txt_iva.Text) & ""
        End If

        If CType(txt_iva_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_iva] <= " & f_str_valorNumerico(txt_iva_bus.Text) & ""
        End If

        If CType(txt_total.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_total] >= " & f_str_valorNumerico(txt_total.Text) & ""
        End If

        If CType(txt_total_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_total] <= " & f_str_valorNumerico(txt_total_bus.Text) & ""
        End If

        If CType(txt_costo.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_costo] >= " & f_str_valorNumerico(txt_costo.Text) & ""
        End If

        If CType(txt_costo_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_costo] <= " & f_str_valorNumerico(txt_costo_bus.Text) & ""
        End If

        If CType(txt_rentabilidad.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_rentabilidad] >= " & f_str_valorNumerico(txt_rentabilidad.Text) & ""
        End If

        If CType(txt_rentabilidad_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_rentabilidad] <= " & f_str_valorNumerico(txt_rentabilidad_bus.Text) & ""
        End If

        If CType(txt_trm.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_trm] >= " & f_str_valorNumerico(txt_trm.Text) & ""
        End If

        If CType(txt_trm_bus.Text, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_trm] <= " & f_str_valorNumerico(txt_trm_bus.Text) & ""
        End If


        ' Date bounds are formatted as day/month/four-digit-year and converted on the SQL side
        ' with style 103, which reads that same day-first order. The fifth of March is therefore
        ' sent as 05/03 followed by the year, and is not mistaken for the third of May. No time
        ' part is written, so the bound is the selected day at midnight. The check uses Texto to
        ' decide whether a date was entered, but the value sent comes from FechaSeleccionada.
        If CType(fec_fecha_fh.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If CType(fec_fecha_fh_bus.Texto, String) <> "" Then
            ' The upper date bound is also the selected day at midnight. A row whose stored value
            ' has a later time on that same day is therefore greater than the bound and is
            ' excluded.
            str_filtro = str_filtro & " and [doc_documento_cotizacion_fecha_fh] <= convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If


        ' The suggested, closing and limit dates follow the same lower and upper pairing, format
        ' and style-103 conversion as the document date above.
        If CType(fec_fechaSugerida_fh.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_fechaSugerida_fh] >= convert(smalldatetime, '" & Format(fec_fechaSugerida_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If CType(fec_fechaSugerida_fh_bus.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_fechaSugerida_fh] <= convert(smalldatetime, '" & Format(fec_fechaSugerida_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If


        If CType(fec_fechaCierre_ff.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_fechaCierre_ff] >= convert(smalldatetime, '" & Format(fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If CType(fec_fechaCierre_ff_bus.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_fechaCierre_ff] <= convert(smalldatetime, '" & Format(fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If


        If CType(fec_fechaLimite_fh.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_fechaLimite_fh] >= convert(smalldatetime, '" & Format(fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If CType(fec_fechaLimite_fh_bus.Texto, String) <> "" Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_fechaLimite_fh] <= convert(smalldatetime, '" & Format(fec_fechaLimite_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If


        ' The document-level selectors below use the same -1 "nothing chosen" rule, each appending
        ' an unquoted equality on its prefixed id column.
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        End If


        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If


        If bus_documento.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_id_documento] =" & bus_documento.ValorSeleccionado
        End If


        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        End If


        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        End If


        If bus_moneda.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_id_moneda] =" & bus_moneda.ValorSeleccionado
        End If


        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_id_estadoTipoDocumento] =" & bus_estadoTipoDocumento.ValorSeleccionado
        End If


        If bus_motivoestado.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [doc_documento_cotizacion_id_motivoestado] =" & bus_motivoestado.ValorSeleccionado
        End If


        ' This selector alone is filtered only when its value is greater than zero. Zero and every
        ' negative value, not just -1, leave the assigned-user column unfiltered.
        If bus_usuarioAsignado.ValorSeleccionado > 0 Then

            str_filtro = str_filtro & " and [doc_documento_cotizacion_id_usuario_asignado] =" & bus_usuarioAsignado.ValorSeleccionado

        End If


        ' The caller receives only the condition text, with no leading WHERE keyword. Every
        ' predicate was joined with " and ", so the result can be combined with other conditions
        ' by the caller.
        Return str_filtro
    End Function

    ''' <summary>
    ''' Checks a numeric bound before it is concatenated into the filter. The method returns the
    ''' caller's original text, not a reformatted number, so the SQL sees exactly what was typed
    ''' whenever parsing succeeds.
    ''' </summary>
    Private Shared Function f_str_valorNumerico(ByVal str_texto As String) As String
        Dim dec_valor As Decimal
        ' NumberStyles.Float with the invariant culture accepts surrounding whitespace, a leading
        ' sign, a "." decimal point and an exponent, but no thousands separators. "12.5" and "-3"
        ' pass. "12,5" and "1,000" fail, whatever culture the server runs under.
        If Decimal.TryParse(str_texto, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dec_valor) Then
            Return str_texto
        End If
        ' Text that fails to parse becomes the SQL keyword NULL, for example "[total] >= NULL".
        ' Under standard SQL null semantics that comparison is never true, so an unparsable bound
        ' makes the search return no rows instead of raising an error.
        Return "NULL"
    End Function

    ''' <summary>
    ''' Gives each filter input a help balloon. Plain text boxes get inline script handlers.
    ''' Composite inputs (the Texto-based boxes, fec_ dates and bus_ selectors) instead receive the
    ''' help text through their own bocadillo property and handle display themselves. The help texts
    ''' come from the res_campoAyuda resources.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' The resource text is placed inside a single-quoted JavaScript string argument to
        ' s_mostrarBocadillo. Both the click and focus handlers use it, so the balloon appears
        ' whether the box is reached by mouse or by keyboard.
        txt_documento_cotizacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_documento_cotizacion & "')"
        txt_documento_cotizacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_documento_cotizacion & "')"
        ' Leaving the box or typing in it hides the balloon table tbl_bocadillo, so the help
        ' disappears once the user starts entering a value.
        txt_documento_cotizacion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_cotizacion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_version.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_version & "')"
        txt_version.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_version & "')"
        txt_version.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_version.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_validez.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_validez & "')"
        txt_validez.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_validez & "')"
        txt_validez.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_validez.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_contacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_contacto & "')"
        txt_contacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_contacto & "')"
        txt_contacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_cargo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_cargo & "')"
        txt_cargo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_cargo & "')"
        txt_cargo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The email help text is looked up by resource file name and key through
        ' samm_web.web.f_str_textoDesdeArchivoRecurso, instead of through the strongly typed
        ' Resources class used for the other fields.
        txt_email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_cotizacion_email") & "')"
        txt_email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_cotizacion_email") & "')"
        txt_email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' These multi-line inputs take their balloon text through TextoBocadillo instead of script
        ' attributes, so no hide handlers are attached to them here.
        txt_encabezado.TextoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_encabezado
        txt_condiciones.TextoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_condiciones
        txt_notas.TextoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_notas

        ' The radio list gets show handlers but no blur or keypress hide handlers. Hiding is
        ' handled through the document mousedown hook set below.
        rbl_esAIU.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_esaiu & "')"
        rbl_esAIU.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_esaiu & "')"
        ' While the pointer is over the radio list, document.onmousedown is cleared, so clicking
        ' an option does not run ocultar_bocadillo. When the pointer leaves, the handler is
        ' restored, and a click anywhere else on the page hides the balloon again.
        rbl_esAIU.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esAIU.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        txt_procentajeA.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajea & "')"
        txt_procentajeA.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajea & "')"
        txt_procentajeA.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_procentajeA.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_procentajeI.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajei & "')"
        txt_procentajeI.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajei & "')"
        txt_procentajeI.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_procentajeI.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_procentajeU.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajeu & "')"
        txt_procentajeU.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_procentajeu & "')"
        txt_procentajeU.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_procentajeU.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_valorA.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valora & "')"
        txt_valorA.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valora & "')"
        txt_valorA.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorA.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_valorI.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valori & "')"
        txt_valorI.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valori & "')"
        txt_valorI.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorI.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_valorU.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valoru & "')"
        txt_valorU.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_cotizacion_valoru & "')"
        txt_valorU.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorU.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' Selector controls expose a lower-case textoBocadillo property. Only the balloon text is
        ' set here, and the control presumably shows it itself.
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_id_sucursal
        bus_equipo.textoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_id_equipo
        bus_usuario_asesor.textoBocadillo = Resources.res_campoAyuda.doc_documento_cotizacion_id_usuario_asesor


        ''Documentos

        txt_documento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        ' The document-level text boxes take their help from doc_documento_ resource keys, while
        ' the quotation-specific boxes above use doc_documento_cotizacion_ keys. The handler
        ' pattern is otherwise identical.
        txt_documento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        txt_documento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_documento_numero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_numero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_prefijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_subtotal.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_subtotal & "')"
        txt_subtotal.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_subtotal & "')"
        txt_subtotal.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtotal.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_descuento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_descuento & "')"
        txt_descuento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_descuento & "')"
        txt_descuento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_descuento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_iva.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_iva & "')"
        txt_iva.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_iva & "')"
        txt_iva.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_iva.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_total.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_total & "')"
        txt_total.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_total & "')"
        txt_total.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_total.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_costo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_costo & "')"
        txt_costo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_costo & "')"
        txt_costo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_costo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_rentabilidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_rentabilidad & "')"
        txt_rentabilidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_rentabilidad & "')"
        txt_rentabilidad.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_rentabilidad.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_trm.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_trm & "')"
        txt_trm.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_trm & "')"
        txt_trm.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_trm.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' Only the lower-bound date controls receive balloon text. Their _bus upper-bound partners
        ' get none here.
        fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh

        fec_fechaSugerida_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh

        fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff

        fec_fechaLimite_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechalimite_fh


        ' Balloon texts for the document-level selectors, using the same textoBocadillo property
        ' as the quotation-specific selectors above.
        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento
        bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente
        bus_documento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_documento
        bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor
        bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento
        bus_moneda.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_moneda
        bus_estadoTipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_estadotipodocumento
        bus_motivoestado.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_motivoestado


    End Sub
End Class
End Namespace
