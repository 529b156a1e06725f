' Renders an equipment status strip: an hourmeter label, counts of in-progress work orders and
' requests, a link to the equipment's state, and five status icons whose click shows a tooltip
' built from server-rendered HTML. s_enlazar drives everything when a_ind_idEquipo is at least 1,
' then hands the loaded equipment to s_botonesEstadoEquipo. That method gets a location message
' from f_str_estadoPrestamoEquipo and calls the f_tbl_ builders. Each builder returns a Table that
' web.f_str_controlToHtmlPlano flattens to HTML, which is then embedded, JavaScript-encoded, in an
' icon's onclick. The state link posts back, and Page_Load spots that postback by its event target
' and opens the state popup through s_propiedadesPopup.
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports System.Data

Namespace samm_componentes
Partial Class controles_equ_equ_documentosCurso
    Inherits lnk_Documento

    ''' <summary>
    ''' Binds the whole strip for the equipment in a_ind_idEquipo. When the id is below 1 nothing is
    ''' touched, so every control keeps its markup defaults. The equipment object loaded here is
    ''' reused at the end for the status icons.
    ''' </summary>
    Public Overrides Sub s_enlazar()

        ' Every step below depends on a real equipment id. Ids of 0 or below skip the whole
        ' binding, including the status icons.
        If a_ind_idEquipo >= 1 Then
            Dim l_obj_equipo As New equ_equipo(a_ind_idEquipo, web.f_int_usuarioActual)
            Dim l_obj_catalogo As New cat_catalogo_equipo(l_obj_equipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual)
            ' The hourmeter label is shown only for catalog entries that track an hourmeter;
            ' otherwise it is hidden.
            If l_obj_catalogo.a_bol_manejaHorometro Then
                lbl_horometro2.Visible = True
                lbl_horometro2.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "horometroActual") & " : " & l_obj_equipo.a_dbl_horometroActual
            Else
                lbl_horometro2.Visible = False
            End If

            img_hojaDeVida.Visible = False
            ' Reduces the current URL to its page name, so the report link appears only on the
            ' work-order document page. For example, ".../forms/doc/doc_documento_ot.aspx?id=5"
            ' splits on "/" to "doc_documento_ot.aspx?id=5", and splitting that on "?" gives two
            ' parts, keeping "doc_documento_ot.aspx".
            Dim l_str_url As String = ""
            l_str_url = Page.Request.Url.AbsoluteUri
            Dim l_arr_partes As String() = Split(l_str_url, "/")
            l_str_url = l_arr_partes(l_arr_partes.Length - 1)
            Dim urlParameters As String() = Split(l_str_url, "?")
            ' The query string is stripped only when the segment splits into exactly two parts on
            ' "?". A segment with more than one "?" is compared unchanged.
            If urlParameters.Length = 2 Then l_str_url = urlParameters(urlParameters.Length - 2)

            If l_str_url = "doc_documento_ot.aspx" Then
                img_hojaDeVida.Visible = True
                ' The report export link carries the equipment id and asks for PDF output; it
                ' opens in the same window.
                img_hojaDeVida.NavigateUrl = "../../forms/rep/exportarReporte.aspx?r=44&acep=1&t=equ_equipo&key=rfi&id=" & l_obj_equipo.a_int_id & "&exportPDF=1"
                img_hojaDeVida.Target = "_self"
            End If


            ' Hides any tooltip left open from an earlier render, using the same element id
            ' ('tbl_bocadillo') that the icon onclick scripts toggle.
            ScriptManager.RegisterStartupScript(Page, Page.GetType, "borrado", "javascript:ocultar_bocadillo('tbl_bocadillo');", True)
            ' The work-order links appear only when the host enables a_bol_mostrarOT. The count
            ' comes back as text and is tested against "0" as a string.
            If a_bol_mostrarOT = True And a_ind_idEquipo > 0 Then
                lnk_ot.Visible = True
                lnk_ot.Text = Documento.f_str_numeroDocumentosOTCurso(a_ind_idEquipo, web.f_str_empresaActual("doc_documento"))
                ' With zero work orders the link keeps a zero label but gets no target, and the
                ' separator and total-count link are hidden.
                If lnk_ot.Text = "0" Then
                    lnk_ot.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "verOts") & " 0"
                    lnk_ot.NavigateUrl = ""
                    ltr_separador.Visible = False
                    lnk_ots.Visible = False
                Else
                    lnk_ot.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "verOts") & " " & lnk_ot.Text
                    ' The first link lists this equipment's open work orders (es=a&e=id). The
                    ' total link below uses a different filter (ec=id).
                    lnk_ot.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?es=a&e=" & a_ind_idEquipo
                    ltr_separador.Visible = True
                    lnk_ots.Visible = True
                    ltr_separador.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sepOts")
                    ' The total count is shown as the link text of lnk_ots, after the separator
                    ' taken from the resource file.
                    lnk_ots.Text = Documento.f_int_totalOTs(a_ind_idEquipo, web.f_str_empresaActual("doc_documento"))
                    lnk_ots.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?ec=" & a_ind_idEquipo
                End If
            Else
                lnk_ot.Visible = False
                lnk_ots.Visible = False
                ltr_separador.Visible = False
            End If

            ' Requests follow the same pattern as work orders, using the "0" text check, but with
            ' no separator or total link.
            If a_bol_mostrarSOL = True And a_ind_idEquipo > 0 Then
                lbl_guionSOL.Visible = True
                lnk_sol.Visible = True
                lnk_sol.Text = Documento.f_str_numeroDocumentosSOLCurso(a_ind_idEquipo, web.f_str_empresaActual("doc_documento"))
                If lnk_sol.Text = "0" Then
                    lnk_sol.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "verSolicitudes") & " 0"
                    lnk_sol.NavigateUrl = ""
                Else
                    lnk_sol.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "verSolicitudes") & " " & lnk_sol.Text
                    lnk_sol.NavigateUrl = "../../forms/doc/doc_documento_solicitud.aspx?es=a&e=" & a_ind_idEquipo
                End If

            Else
                lbl_guionSOL.Visible = False
                lnk_sol.Visible = False
            End If

            ' Shows the equipment state name as a clickable link. The equipment is loaded again
            ' here with 0 as the second argument instead of the current user.
            If a_bol_mostrarInfoEquipo = True And a_ind_idEquipo > 0 Then
                Dim l_ind_idEstadoEquipo As Integer = New equ_equipo(a_ind_idEquipo, 0).a_int_id_estadoEquipo
                lnk_infoEquipo.Visible = True
                lbl_guionVER.Visible = True
                lnk_infoEquipo.Text = New equ_estadoEquipo(l_ind_idEstadoEquipo, 0).a_str_estadoEquipo
                lnk_infoEquipo.CssClass = "lnk"
                ' Posts back with this link's UniqueID as the event target. Page_Load relies on
                ' that target containing "lnk_infoEquipo" to open the state popup.
                lnk_infoEquipo.Attributes("onclick") = "javascript:__doPostBack('" + lnk_infoEquipo.UniqueID + "', '');"
            Else
                lbl_guionVER.Visible = False
                lnk_infoEquipo.Visible = False
            End If

            ' Sets up the five status icons from the equipment object loaded at the start.
            Call s_botonesEstadoEquipo(l_obj_equipo)
        End If
    End Sub

    ''' <summary>
    ''' Appends a label and a link to the parent equipment's page to the given cell; ids of 0 or
    ''' below add nothing. The link text is HTML-encoded, while the tooltip holds the raw name.
    ''' </summary>
    Private Sub s_pathEquipo(ByVal p_int_idEquipo As Integer, ByVal p_td As TableCell)
        If p_int_idEquipo > 0 Then
            Dim l_lnk_link As New HyperLink
            Dim l_lbl_etiqueta As New Label
            l_lbl_etiqueta.CssClass = "lbl"
            l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "enComponente") & "  "
            Dim l_str_equipo As String = New equ_equipo(p_int_idEquipo, -1).a_str_equipo
            ' Names longer than 25 characters show only their first 24 characters, with the full
            ' name as tooltip. A 30-character name shows 24 characters; a name of exactly 25 is
            ' shown whole.
            If l_str_equipo.Length > 25 Then
                l_lnk_link.Text = HttpUtility.HtmlEncode(l_str_equipo.Substring(0, 24))
                l_lnk_link.ToolTip = l_str_equipo
            Else
                ' Only names that are not truncated get the "\" prefix.
                l_lnk_link.Text = "\" + HttpUtility.HtmlEncode(l_str_equipo)
            End If

            l_lnk_link.NavigateUrl = "../../forms/equ/equ_equipo.aspx?id=" & p_int_idEquipo
            l_lnk_link.CssClass = "lnk"
            p_td.Controls.Add(l_lbl_etiqueta)
            p_td.Controls.Add(l_lnk_link)
        End If
    End Sub


    ''' <summary>
    ''' Returns a localized location message and, through the ByRef arguments, a detail text and a
    ''' link. The checks run in a fixed priority: support document, loan, mounting, then rental. The
    ''' first match wins, and an empty string means no state applies. Detail and link are set only
    ''' for the support and rental cases, so callers must not rely on them otherwise.
    ''' </summary>
    Public Function f_str_estadoPrestamoEquipo(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String, ByRef p_str_detalle As String, ByRef p_str_linkDetalle As String) As String
        Dim l_int_idSoporte As Integer = Equipo.f_int_equipoEnSoporte(p_int_idEquipo, p_str_eid)
        Dim l_str_mensaje As String = ""
        If l_int_idSoporte > 0 Then
            Dim l_obj_soporte As New doc_documento(l_int_idSoporte, -1)
            l_str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnSoporte")
            ' Detail reads like " (PREFIX-123)", built from the support document's prefix and
            ' number.
            p_str_detalle = " (" & l_obj_soporte.a_str_prefijo & "-" & l_obj_soporte.a_int_documento_numero & ")"
            ' The target page name is built from the support document's type enum name, so each
            ' document type maps to its own form.
            p_str_linkDetalle = "~/forms/doc/doc_documento_" & CType(l_obj_soporte.a_int_id_tipodocumento, enu_tipoDocumento).ToString & ".aspx?id=" & l_int_idSoporte
        Else
            Dim l_int_idPrestamo As Integer = Equipo.f_int_idPrestamo(p_int_idEquipo, p_str_eid)
            If l_int_idPrestamo > 0 Then
                l_str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnPrestamo")
            Else
                Dim l_int_idMontaje As Integer = Equipo.f_int_idEquipoEnMontaje(p_int_idEquipo, p_str_eid)
                If l_int_idMontaje > 0 Then
                    l_str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnMontaje")
                Else
                    ' Fetches the equipment's active detail rows whose rental state is Activo or
                    ' Reservado, newest dispatch first. Rows(0) is therefore the most recent
                    ' dispatch among them.
                    Dim l_dtt_alquileres As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and estadoalquiler in(" & enu_estadoDetalleDocumento.Activo & "," & enu_estadoDetalleDocumento.Reservado & ")  and id_equipo=" & p_int_idEquipo, "fechaDespacho_ff desc", "id,id_equipo,[id_documento.alquiler],fechaDevolucion_ff,equ_equipo_id_sucursal as idSucActual,fechaDespacho_ff," &
                                                                                                                                                                                                             "id_sucursal,detallealquiler_codigo,estadoalquiler", p_str_eid)
                    If l_dtt_alquileres.Rows.Count > 0 Then
                        Dim l_dtr_alquiler As DataRow = l_dtt_alquileres.Rows(0)
                        Dim l_obj_alquiler As doc_documento_alquiler
                        ' An Activo rental takes precedence over a reservation. The first Activo
                        ' row supplies the rental document, and the detail shows its prefix-number
                        ' and end date.
                        If l_dtt_alquileres.Select("estadoalquiler=" & enu_estadoDetalleDocumento.Activo).Length > 0 Then
                            l_obj_alquiler = New doc_documento_alquiler(l_dtt_alquileres.Select("estadoalquiler=" & enu_estadoDetalleDocumento.Activo)(0).Item("id_documento.alquiler"), -1)
                            Dim l_obj_tercero As New ter_tercero(l_obj_alquiler.a_int_id_tercero_cliente, web.f_str_empresaActual)
                            ' The message ends in "<br/>", so it never equals the plain resource
                            ' text. s_botonesEstadoEquipo relies on that when it maps rentals to
                            ' Alquilado.
                            l_str_mensaje = samm_logica.Aplicacion.f_str_textoRecurso("res_etiquetas_equ", "equipoEnAlquiler") & "<br/>"
                            p_str_detalle = l_obj_alquiler.a_str_prefijo & "-" & l_obj_alquiler.a_int_documento_numero & "<br/>" & web.f_str_textoDesdeArchivoRecurso("res_controles", "a") & FormatDateTime(l_obj_alquiler.a_dat_fechaFin_ff, DateFormat.ShortDate)
                            p_str_linkDetalle = "../../forms/doc/doc_documento_alquiler.aspx?id=" & l_obj_alquiler.a_int_id
                        ElseIf l_dtt_alquileres.Select("estadoalquiler=" & enu_estadoDetalleDocumento.Reservado).Length > 0 Then
                            l_obj_alquiler = New doc_documento_alquiler(l_dtt_alquileres.Select("estadoalquiler=" & enu_estadoDetalleDocumento.Reservado)(0).Item("id_documento.alquiler"), -1)
                            Dim l_obj_tercero As New ter_tercero(l_obj_alquiler.a_int_id_tercero_cliente, web.f_str_empresaActual)
                            l_str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposReservados") & "<br/>"
                            p_str_detalle = l_obj_alquiler.a_str_prefijo & "-" & l_obj_alquiler.a_int_documento_numero & "<br/>" & web.f_str_textoDesdeArchivoRecurso("res_controles", "desde") & FormatDateTime(l_dtr_alquiler("fechaDespacho_ff"), DateFormat.ShortDate)
                            p_str_linkDetalle = "../../forms/doc/doc_documento_alquiler.aspx?id=" & l_obj_alquiler.a_int_id
                        End If
                    End If
                End If
            End If
        End If
        ' Returns the empty string when none of the four checks matched.
        Return l_str_mensaje
    End Function

    ''' <summary>
    ''' Sets image, click script and blur script for the contract, distributor warranty, factory
    ''' warranty, component and location icons. Each enabled icon toggles the shared tooltip with
    ''' HTML rendered here. Disabled icons use a "_dis" image and an onclick that only returns
    ''' false. A Nothing or unsaved equipment only clears the click handlers.
    ''' </summary>
    Public Sub s_botonesEstadoEquipo(p_obj As equ_equipo)
        ' An equipment with id 0 or below is treated like no equipment.
        If Not p_obj Is Nothing AndAlso p_obj.a_int_id > 0 Then
            Dim l_str_detalleAlquiler As String
            Dim l_str_link As String
            'verificar estadoEquipo
            Dim l_str_estadoPrestamo As String = f_str_estadoPrestamoEquipo(p_obj.a_int_id, p_obj.f_str_getEid, l_str_detalleAlquiler, l_str_link)
            Dim l_rsm_etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas_equ", System.Reflection.Assembly.Load("App_GlobalResources"))
            Dim l_str_mensaje As String = ""

            'Contratos
            Dim l_dtt_contrato As DataTable = Nothing
            Dim l_str_contrato As String = ""
            ' The DataTable handed to f_bln_enContrato is the one f_tbl_contrato later reads for
            ' the contract rows.
            If Equipo.f_bln_enContrato(p_obj, l_dtt_contrato) Then
                img_contrato.ImageUrl = "~/images/iconos/contrato.gif"
                l_str_contrato = web.f_str_controlToHtmlPlano(f_tbl_contrato(p_obj, l_dtt_contrato), True)
                ' Toggles the tooltip: when it is hidden it is shown at the click event with the
                ' encoded HTML, otherwise it is hidden. Returning false keeps the click from
                ' navigating. JavaScriptStringEncode keeps quotes in the rendered HTML from ending
                ' the script string.
                img_contrato.Attributes("onclick") = "javascript:var a=document.getElementById('tbl_bocadillo');if (a.style.display=='none'){s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode(l_str_contrato) & "');}else{ocultar_bocadillo('tbl_bocadillo');}return false;"
            Else
                img_contrato.ImageUrl = "~/images/iconos/contrato_dis.gif"
                img_contrato.Attributes("onclick") = "return false;"
            End If

            'garantiaDistribuidor
            Dim l_dtt_garantia As DataTable = doc_documento_ot.f_dttdoc_documento_otes("id_equipo=" & p_obj.a_int_id & " and fechaGarantia_ff>" & Quavavan.f_str_fechaBD(Now), "1", "id,[documento.ot] as doc,fechaGarantia_ff as fec,gen_tipoServicio_tipoServicio as tserv", web.f_str_empresaActual("[doc_documento.ot]"))
            ' Distributor warranty is decided from the expiry date, whether the catalog tracks an
            ' hourmeter, the current and warranty hours, and the cancelled flag.
            Dim l_bol_garantiaDistribuidor As Boolean = Equipo.f_bln_enGarantiaDistribuidor(p_obj.a_dat_vencimientoGarantiaDistribuidor_ff, Equipo.f_bol_manejaHorometro(p_obj.a_int_id_catalogo_equipo), p_obj.a_dbl_horometroActual, p_obj.a_dbl_horasGarantia, p_obj.a_str_garantiaCancelada)
            ' The icon is enabled when there is a work order whose warranty date is still in the
            ' future, or when the distributor warranty applies. Either one alone is enough.
            If l_dtt_garantia.Rows.Count > 0 Or l_bol_garantiaDistribuidor = True Then
                img_garantia.ImageUrl = "~/images/iconos/garantia.gif"
                l_str_mensaje = web.f_str_controlToHtmlPlano(f_tbl_garantiaDistribuidor(p_obj, l_dtt_garantia, l_bol_garantiaDistribuidor), True)
                ' Every &nbsp; entity is stripped from the rendered markup before embedding,
                ' including those a GridView writes for empty cells.
                l_str_mensaje = l_str_mensaje.Replace("&nbsp;", "")
                img_garantia.Attributes("onclick") = "javascript:var a=document.getElementById('tbl_bocadillo');if (a.style.display=='none'){s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode(l_str_mensaje) & "');}else{ocultar_bocadillo('tbl_bocadillo');}return false;"
            Else
                img_garantia.ImageUrl = "~/images/iconos/garantia_dis.gif"
                img_garantia.Attributes("onclick") = "return false;"
            End If
            'garantiaFabrica
            l_str_mensaje = web.f_str_controlToHtmlPlano(f_tbl_garantiaFabrica(p_obj), True)
            If l_str_mensaje = "" Then
                img_garantiaFab.ImageUrl = "~/images/iconos/garantiaFab_dis.gif"
                img_garantiaFab.Attributes("onclick") = "return false;"
            Else
                img_garantiaFab.ImageUrl = "~/images/iconos/garantiaFab.gif"
                img_garantiaFab.Attributes("onclick") = "javascript:var a=document.getElementById('tbl_bocadillo');if (a.style.display=='none'){s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode(l_str_mensaje) & "');}else{ocultar_bocadillo('tbl_bocadillo');}return false;"
            End If

            'componentes
            Dim l_tbl_pad As Table = f_tbl_componentes(p_obj)
            ' Any path rows are also written into td_equipo, replacing its previous contents,
            ' besides enabling the icon.
            If l_tbl_pad.Controls.Count > 0 Then
                l_str_mensaje = web.f_str_controlToHtmlPlano(l_tbl_pad, True)
                td_equipo.Controls.Clear()
                td_equipo.Controls.Add(New LiteralControl(l_str_mensaje))
                img_componente.ImageUrl = "~/images/iconos/componente.gif"
                img_componente.NavigateUrl = "../../forms/equ/equ_equipo.aspx?id=" & p_obj.a_int_id
                img_componente.Target = "_self"
            Else
                ' Without a parent path, the icon still uses the enabled image for catalog entries
                ' of the Motor subtype. Both branches link to the equipment's own page.
                If (New cat_catalogo(p_obj.a_int_id_catalogo_equipo, web.f_int_usuarioActual)).a_int_id_subTipoCatalogo = enu_subTipoCatalogo.Motor Then
                    img_componente.ImageUrl = "~/images/iconos/componente.gif"
                Else
                    img_componente.ImageUrl = "~/images/iconos/componente_dis.gif"
                End If
                img_componente.NavigateUrl = "../../forms/equ/equ_equipo.aspx?id=" & p_obj.a_int_id
                img_componente.Target = "_self"
            End If

            'ubicacionEquipo
            If l_str_estadoPrestamo <> "" And l_str_estadoPrestamo <> enu_estadoEquipo.Disponible.ToString Then
                ' Any non-empty message other than the Disponible name enables the location icon.
                ' Alquilado is the default mapping, and rental or reservation messages end in
                ' "<br/>", so they always land there.
                img_prestamo.ImageUrl = "~/images/iconos/prestamo.gif"
                Dim l_str_ubicacion As String = enu_estadoEquipo.Alquilado.ToString
                ' Matches the message against the plain resource texts that
                ' f_str_estadoPrestamoEquipo returns. For example, the equipoEnMontaje text maps
                ' to EnMontaje.
                If l_str_estadoPrestamo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnSoporte") Then
                    l_str_ubicacion = enu_estadoEquipo.EnSoporte.ToString
                ElseIf l_str_estadoPrestamo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnPrestamo") Then
                    l_str_ubicacion = enu_estadoEquipo.Prestado.ToString
                ElseIf l_str_estadoPrestamo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnMontaje") Then
                    l_str_ubicacion = enu_estadoEquipo.EnMontaje.ToString
                End If
                ' Only EnSoporte, Prestado, EnMontaje or Alquilado reach f_tbl_ubicacion from
                ' here, so its Reservado branch is not used by this caller.
                l_str_mensaje = web.f_str_controlToHtmlPlano(f_tbl_ubicacion(l_str_ubicacion, p_obj.a_int_id, l_str_detalleAlquiler, l_str_link), True)
                img_prestamo.Attributes("onclick") = "javascript:var a=document.getElementById('tbl_bocadillo');if (a.style.display=='none'){s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode(l_str_mensaje) & "');}else{ocultar_bocadillo('tbl_bocadillo');}return false;"
            Else
                img_prestamo.Attributes("onclick") = "return false;"
                img_prestamo.ImageUrl = "~/images/iconos/prestamo_dis.gif"
            End If
        Else
            ' With no equipment the images are left as they are; only the click handlers are
            ' cleared.
            img_contrato.Attributes("onclick") = ""
            img_garantia.Attributes("onclick") = ""
            img_garantiaFab.Attributes("onclick") = ""
            img_prestamo.Attributes("onclick") = ""

        End If
        ' These two blur handlers are set in every case, including when no equipment was given.
        img_garantiaFab.Attributes("onblur") = "javascript:ocultar_bocadillo('tbl_bocadillo');return false;"
        img_prestamo.Attributes("onblur") = "javascript:ocultar_bocadillo('tbl_bocadillo');return false;"
    End Sub

    ''' <summary>
    ''' Builds the location tooltip table for a state name taken from enu_estadoEquipo. Every case
    ''' except Reservado fills one label and one link and adds them as a single row at the end.
    ''' Reservado adds one row per matching reservation inside its loop. p_str_mensaje and
    ''' p_str_link are the detail and link from f_str_estadoPrestamoEquipo.
    ''' </summary>
    Private Function f_tbl_ubicacion(ByVal p_str_ubicacion As String, ByVal p_int_idEquipo As Integer, ByVal p_str_mensaje As String, ByVal p_str_link As String) As Table
        Dim l_tbl_ubicacion As New Table
        Dim l_tbr_ubicacion As New TableRow
        Dim l_tbc_ubicacion As New TableCell
        Dim l_lbl_etiqueta As New Label
        Dim l_lnk_link As New HyperLink

        Dim l_str_idAlquiler As String = ""
        ' Support shows the support document number as a link to its form.
        If p_str_ubicacion = (enu_estadoEquipo.EnSoporte).ToString Then
            l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnSoporte")
            l_lnk_link.Text = p_str_mensaje
            l_lnk_link.NavigateUrl = p_str_link

        ElseIf p_str_ubicacion = enu_estadoEquipo.Prestado.ToString Then
            l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnPrestamo")
        ElseIf p_str_ubicacion = enu_estadoEquipo.Alquilado.ToString Then
            ' The rental id is kept as a string. A positive value names a single rental, a value
            ' containing "," takes the duplicate-rentals branch, and anything else falls through
            ' to the reservation text.
            l_str_idAlquiler = Equipo.f_int_alquilerDelEquipo(p_int_idEquipo, web.f_str_empresaActual("equ_detalleAlquiler"))
            If l_str_idAlquiler > 0 Then
                Dim l_obj_alquiler As New doc_documento_alquiler(Equipo.f_int_alquilerDelEquipo(p_int_idEquipo, web.f_str_empresaActual("equ_detalleAlquiler")), web.f_str_empresaActual)
                Dim l_obj_tercero As New ter_tercero(l_obj_alquiler.a_int_id_tercero_cliente, web.f_str_empresaActual)

                l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnAlquiler") & ": <br/>"
                ' The end date is appended only when it is neither 01/01/1900 nor Date.MinValue;
                ' both of those mean that no end date is set.
                l_lnk_link.Text = HttpUtility.HtmlEncode(l_obj_tercero.a_str_tercero) & IIf(l_obj_alquiler.a_dat_fechaFin_ff <> CDate("01/01/1900") And l_obj_alquiler.a_dat_fechaFin_ff <> Date.MinValue, l_obj_alquiler.a_dat_fechaFin_ff, "")
                l_lnk_link.NavigateUrl = "../../forms/doc/doc_documento_alquiler.aspx?id=" & l_obj_alquiler.a_int_id
            ElseIf l_str_idAlquiler.Contains(",") Then
                l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnAlquiler") & ": <br/>"
                l_lnk_link.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equipoAlquileresDuplicados")
            Else
                l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposReservados")
                l_lnk_link.Text = p_str_mensaje
                l_lnk_link.NavigateUrl = p_str_link
            End If
        ElseIf p_str_ubicacion = enu_estadoEquipo.EnMontaje.ToString Then
            l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnMontaje")
        ElseIf p_str_ubicacion = enu_estadoEquipo.Reservado.ToString Then
            ' Collects the ids of branches marked paraAlquiler=1, joined with commas, so that
            ' reservations of equipment located at those branches are excluded.
            Dim l_str_idsSucursales As String = String.Empty
            Dim l_dtt_sucursal As DataTable
            Dim l_dtt_alquiler As New DataTable

            l_dtt_sucursal = ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "id", web.f_str_empresaActual("ter_sucursal"))
            If l_dtt_sucursal.Rows.Count > 0 Then
                l_str_idsSucursales = Miscelanea.f_str_campoToComas(l_dtt_sucursal, "id", ",")
            End If

            ' Selects reserved rows for this equipment whose return date is still the 1900-01-01
            ' placeholder, meaning they have not been returned.
            l_dtt_alquiler = equ_detalleAlquiler.f_dttequ_detalleAlquileres("estadoalquiler=" & enu_estadoDetalleDocumento.Reservado & " and equ_equipo_id_sucursal not in (" & l_str_idsSucursales & ") and fechaDevolucion_ff=" & Quavavan.f_str_fechaBD(New Date(1900, 1, 1)) & "and id_equipo=" & p_int_idEquipo, "", "fechadevolucion_ff,horometro,[id_documento.alquiler],fechaDespacho_ff", web.f_str_empresaActual("equ_alquiler"))


            ' Each reservation gets its own row with a fresh label, link, cell and row. The final
            ' block below is skipped for Reservado, so these rows are the only content.
            For Each l_dtr_filaAlquiler As System.Data.DataRow In l_dtt_alquiler.Rows
                Dim l_obj_alquiler As New doc_documento_alquiler(l_dtr_filaAlquiler("id_docuento.alquiler"), web.f_str_empresaActual)
                Dim l_obj_tercero As New ter_tercero(l_obj_alquiler.a_int_id_tercero_cliente, web.f_str_empresaActual)

                l_lnk_link.Text = HttpUtility.HtmlEncode(l_obj_tercero.a_str_tercero) & "fecha despacho:" & l_dtr_filaAlquiler("fechaDespacho_ff") & "<br/>"
                l_lnk_link.NavigateUrl = "../../forms/doc/doc_documento_alquiler.aspx?id=" & l_obj_alquiler.a_int_id

                l_lbl_etiqueta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "reservado") & "<br/>"
                l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                l_tbc_ubicacion.Controls.Add(l_lbl_etiqueta)
                l_lnk_link.CssClass = "lbl_textoInformacion"
                l_tbc_ubicacion.Controls.Add(l_lnk_link)
                l_tbr_ubicacion.Controls.Add(l_tbc_ubicacion)
                l_tbl_ubicacion.Controls.Add(l_tbr_ubicacion)
                ' New controls are needed because each control instance can sit in only one place
                ' in the control tree.
                l_tbr_ubicacion = New TableRow
                l_tbc_ubicacion = New TableCell
                l_lnk_link = New HyperLink
                l_lbl_etiqueta = New Label
            Next

        End If

        ' AddAt(0) and AddAt(1) put the label before the link in the single cell.
        If p_str_ubicacion <> enu_estadoEquipo.Reservado.ToString Then
            l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            l_tbc_ubicacion.Controls.AddAt(0, l_lbl_etiqueta)
            l_lnk_link.CssClass = "lbl_textoInformacion"
            l_tbc_ubicacion.Controls.AddAt(1, l_lnk_link)
            l_tbr_ubicacion.Controls.Add(l_tbc_ubicacion)
            l_tbl_ubicacion.Controls.Add(l_tbr_ubicacion)
        End If
        Return l_tbl_ubicacion
    End Function

    ''' <summary>
    ''' Returns a table of parent-path rows, or an empty table when there is nothing to show. With
    ''' a_ind_idDocumento set, the document's component-traceability records take priority.
    ''' Otherwise, and when the document has no such records, the equipment's own parent id is used.
    ''' </summary>
    Private Function f_tbl_componentes(ByVal p_obj As equ_equipo) As Table
        Dim l_tbl_equipo As New Table

        If a_ind_idDocumento > 0 Then
            Dim l_dtt_equipoTraza As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & a_ind_idDocumento & " and id_tipoTrazabilidad=" & enu_tipoTrazabilidad.TRAZABILIDAD_COMPONENTE_DE_EQUIPO, "", "id,trazabilidad,fecha_ff,id_equipo,id_documento,id_equipo_padre", web.f_str_empresaActual("equ_trazabilidad"))
            If l_dtt_equipoTraza.Rows.Count > 0 Then
                ' A single traceability record names one parent.
                If l_dtt_equipoTraza.Rows.Count = 1 Then
                    Dim l_int_padre As Integer = l_dtt_equipoTraza.Rows(0)("id_equipo_padre")
                    ' A record whose parent is this equipment itself yields an empty table, so the
                    ' component icon shows no path.
                    If p_obj.a_int_id = l_int_padre Then Return New Table
                    If l_int_padre > 0 Then
                        Dim l_row As New TableRow
                        Dim l_cel As New TableCell
                        s_pathEquipo(l_int_padre, l_cel)
                        l_row.Controls.Add(l_cel)
                        l_tbl_equipo.Controls.Add(l_row)
                    End If
                End If
                ' Several records form a chain, which s_componentesEquipo walks upward from this
                ' equipment.
                If l_dtt_equipoTraza.Rows.Count > 1 Then
                    s_componentesEquipo(p_obj.a_int_id, l_dtt_equipoTraza, l_tbl_equipo)
                End If
            ElseIf p_obj.a_int_id_equipo > 0 Then
                ' The document has no component records, so the equipment's stored parent is used
                ' instead.
                Dim l_row As New TableRow
                Dim l_cel As New TableCell
                s_pathEquipo(p_obj.a_int_id_equipo, l_cel)
                l_row.Controls.Add(l_cel)
                l_tbl_equipo.Controls.Add(l_row)
            End If
        ElseIf p_obj.a_int_id_equipo > 0 Then
            ' No document context; the equipment's stored parent is shown if it has one.
            Dim l_row As New TableRow
            Dim l_cel As New TableCell
            s_pathEquipo(p_obj.a_int_id_equipo, l_cel)
            l_row.Controls.Add(l_cel)
            l_tbl_equipo.Controls.Add(l_row)
        End If
        Return l_tbl_equipo
    End Function

    ''' <summary>
    ''' Walks parent links through the traceability rows. At each step it finds the first row whose
    ''' id_equipo is the current id, adds a row for its parent, and recurses from that parent. For
    ''' example, rows (7→3) and (3→1), starting at 7, add rows for 3 and then 1. The walk stops when
    ''' no row matches the current id.
    ''' </summary>
    Private Sub s_componentesEquipo(ByVal p_int_idEquipo As Integer, ByVal p_dtt_equipoTraza As DataTable, ByRef p_tbl As Table)
        Dim l_int_idComponente As Integer = p_int_idEquipo
        For Each l_dtr_equipo As DataRow In p_dtt_equipoTraza.Rows
            Dim l_trw_equipo As New TableRow
            Dim l_tcl_equipo As New TableCell

            If l_dtr_equipo("id_equipo") = l_int_idComponente Then
                Dim l_int_padre As Integer = l_dtr_equipo("id_equipo_padre")
                s_pathEquipo(l_int_padre, l_tcl_equipo)
                l_trw_equipo.Controls.Add(l_tcl_equipo)
                p_tbl.Controls.Add(l_trw_equipo)
                ' Exit For stops after the first match, so each level adds at most one row.
                s_componentesEquipo(l_int_padre, p_dtt_equipoTraza, p_tbl)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when Equipo.f_bln_enGarantiaFabrica says the factory warranty does not
    ''' apply. Otherwise it returns a one-cell table with the expiry label and date.
    ''' </summary>
    Private Function f_tbl_garantiaFabrica(ByVal p_equipo As equ_equipo) As Table
        Dim l_tbl_garantiaFabrica As Table = Nothing
        If Equipo.f_bln_enGarantiaFabrica(p_equipo.a_dat_vencimientoGarantiaFabrica_ff, p_equipo.a_str_garantiaCancelada) Then
            l_tbl_garantiaFabrica = New Table
            Dim l_trw_garantia As New TableRow
            Dim l_tbc_garantia As New TableCell

            Dim l_lbl_garantia As New Label

            l_lbl_garantia.CssClass = "lbl_etiquetaInformacion"
            l_lbl_garantia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_vencimientogarantiafabrica_ff") & " : <br/>"
            l_tbc_garantia.Controls.Add(l_lbl_garantia)

            l_lbl_garantia = New Label
            l_lbl_garantia.CssClass = "lbl_textoInformacion"
            ' The date is rebuilt as Now plus the whole-day difference to the expiry date and
            ' shown as dd/MM/yyyy.
            l_lbl_garantia.Text = Format(Now.AddDays(DateDiff(DateInterval.Day, Now, p_equipo.a_dat_vencimientoGarantiaFabrica_ff)), "dd/MM/yyyy")
            l_tbc_garantia.Controls.Add(l_lbl_garantia)

            l_trw_garantia.Controls.Add(l_tbc_garantia)
            l_tbl_garantiaFabrica.Controls.Add(l_trw_garantia)
        End If
        Return l_tbl_garantiaFabrica
    End Function

    ''' <summary>
    ''' Builds the distributor warranty tooltip as one cell. When p_bol_garantia is set, it holds
    ''' the expiry date and, if warranty hours exist, hourmeter/hours. After that comes either a
    ''' grid of work orders under warranty or a "no work orders" message. Passing Nothing for the
    ''' table omits that part entirely.
    ''' </summary>
    Private Function f_tbl_garantiaDistribuidor(ByVal p_obj As equ_equipo, ByVal p_dtt_ots As DataTable, ByVal p_bol_garantia As Boolean) As Table
        Dim l_tbl_garantiaDist As New Table
        Dim l_trw_garantia As New TableRow
        Dim l_tbc_garantia As New TableCell

        Dim l_lbl_garantia As Label
        If p_bol_garantia Then
            l_lbl_garantia = New Label
            l_lbl_garantia.CssClass = "lbl_etiquetaInformacion"
            l_lbl_garantia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_vencimientogarantiadistribuidor_ff") & " : <br/>"
            l_tbc_garantia.Controls.Add(l_lbl_garantia)
            l_lbl_garantia = New Label
            l_lbl_garantia.CssClass = "lbl_textoInformacion"
            l_lbl_garantia.Text = Format(p_obj.a_dat_vencimientoGarantiaDistribuidor_ff, "dd/MM/yyyy")
            l_tbc_garantia.Controls.Add(l_lbl_garantia)
            l_tbc_garantia.Controls.Add(New LiteralControl("<br/>"))

            ' The hours line is added only when warranty hours are positive. For example, 1200
            ' current hours and 2000 warranty hours show "1200/2000".
            If p_obj.a_dbl_horasGarantia > 0 Then
                l_lbl_garantia = New Label
                l_lbl_garantia.CssClass = "lbl_etiquetaInformacion"
                l_lbl_garantia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_horometroactual") & "/" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_horasgarantia") & " : <br/>"
                l_tbc_garantia.Controls.Add(l_lbl_garantia)
                l_lbl_garantia = New Label
                l_lbl_garantia.CssClass = "lbl_textoInformacion"
                l_lbl_garantia.Text = p_obj.a_dbl_horometroActual & "/" & p_obj.a_dbl_horasGarantia
                l_tbc_garantia.Controls.Add(l_lbl_garantia)
                l_tbc_garantia.Controls.Add(New LiteralControl("<br/>"))
            End If
        End If

        ' The grid is built only for a non-Nothing table. An empty table gets the noOtGarantia
        ' message instead.
        If Not p_dtt_ots Is Nothing Then
            Dim l_grdOt As New GridView
            l_grdOt.AutoGenerateColumns = False
            l_grdOt.FooterStyle.CssClass = "gri_pie"
            l_grdOt.RowStyle.CssClass = "gri_item"
            l_grdOt.PagerStyle.CssClass = "gri_paginacion"
            l_grdOt.HeaderStyle.CssClass = "gri_titulo"
            l_grdOt.AlternatingRowStyle.CssClass = "gri_itemAlterno"
            l_grdOt.SelectedRowStyle.CssClass = "gri_itemSeleccionado"

            If p_dtt_ots.Rows.Count > 0 Then
                l_lbl_garantia = New Label
                l_lbl_garantia.CssClass = "lbl_etiquetaInformacion"
                l_lbl_garantia.Text = "<br/>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "ots") & " : <br/>"
                l_tbc_garantia.Controls.Add(l_lbl_garantia)

                ' The bound fields read the aliases doc, fec and tserv that the caller's query
                ' gives its columns.
                Dim l_col_ot2 As New BoundField
                l_col_ot2.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_documento_ot")
                l_col_ot2.DataField = "doc"
                l_grdOt.Columns.Add(l_col_ot2)

                Dim l_col_ot3 As New BoundField
                l_col_ot3.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_fechagarantia_ff")
                l_col_ot3.DataField = "fec"
                l_grdOt.Columns.Add(l_col_ot3)

                Dim l_col_ot4 As New BoundField
                l_col_ot4.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "gen_tiposervicio_tiposervicio")
                l_col_ot4.DataField = "tserv"
                l_grdOt.Columns.Add(l_col_ot4)

                l_grdOt.DataSource = p_dtt_ots
                l_grdOt.DataBind()

                ' Grid rows are matched to data rows by position through i, so the grid must not
                ' be paged or sorted. Each first cell gets a link with the cell's own text,
                ' pointing to that row's work-order id.
                Dim i As Integer = 0
                For Each l_dtr_ot As GridViewRow In l_grdOt.Rows
                    Dim l_lnk_ot As New HyperLink
                    l_lnk_ot.Text = l_dtr_ot.Cells(0).Text
                    l_lnk_ot.CssClass = "lnk"
                    l_lnk_ot.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & p_dtt_ots.Rows(i).Item("id")
                    l_dtr_ot.Cells(0).Controls.Add(l_lnk_ot)
                    i += 1
                Next
                l_tbc_garantia.Controls.Add(l_grdOt)
            Else
                l_tbc_garantia.Controls.Add(New LiteralControl("<br/>" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noOtGarantia")))
            End If
        End If
        l_trw_garantia.Controls.Add(l_tbc_garantia)
        l_tbl_garantiaDist.Controls.Add(l_trw_garantia)
        Return l_tbl_garantiaDist
    End Function

    ''' <summary>
    ''' Builds the contract tooltip from the distinct contract rows in p_dtt. The config entry
    ''' config_vistacontrato for the current company lists, as comma-separated integer codes, which
    ''' extra lines to show under each contract. Each contract gets a heading and a link to its
    ''' form, then one row per configured code.
    ''' </summary>
    Private Function f_tbl_contrato(ByVal p_obj As equ_equipo, ByVal p_dtt As DataTable) As Table
        Dim l_str_condicion As String = "modulo = 'con' and config='"
        Dim l_dtt_vistaContrato As DataTable
        Dim l_dtt_Tiempo As New DataTable
        Dim l_str_tpresp As String = ""
        Dim l_str_vistaContrato As String = ""
        ' Only the first config row's valor is used; with no row, no extra lines are shown.
        l_dtt_vistaContrato = gen_config.f_dttgen_configes(l_str_condicion & CType(enu_config.config_vistacontrato, enu_config).ToString & "'  and eid=" & web.f_str_empresaActual, "eid", "config, valor, descripcion", web.f_str_empresaActual)
        If l_dtt_vistaContrato IsNot Nothing AndAlso l_dtt_vistaContrato.Rows.Count > 0 Then
            l_str_vistaContrato = CStr(l_dtt_vistaContrato.Rows(0)("valor"))
        End If
        Dim l_tbl_contrato As New Table
        Dim l_trw_contrato As New TableRow
        Dim l_tbc_contrato As New TableCell

        Dim l_lbl_contrato As Label
        Dim l_lnk_contrato As HyperLink
        ' ToTable(True, ...) removes duplicate rows over these four columns, so a contract listed
        ' several times in p_dtt appears once.
        For Each l_dtr_contrato As DataRow In p_dtt.DefaultView.ToTable(True, "contrato", "id_contrato", "cnt_contrato_condiciones", "tipocontrato").Rows
            l_lbl_contrato = New Label
            l_lbl_contrato.CssClass = "lbl_etiquetaInformacion"
            l_lbl_contrato.Text = " <br/>" & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_contrato") & " : <br/>"
            l_tbc_contrato.Controls.Add(l_lbl_contrato)

            l_lnk_contrato = New HyperLink
            l_lnk_contrato.CssClass = "lbl_textoInformacion"
            l_lnk_contrato.Text = HttpUtility.HtmlEncode(l_dtr_contrato("contrato").ToString) & "  <br/>"
            l_lnk_contrato.NavigateUrl = "../../forms/cnt/cnt_contrato.aspx?id=" & l_dtr_contrato("id_contrato")
            l_tbc_contrato.Controls.Add(l_lnk_contrato)
            l_trw_contrato.Controls.Add(l_tbc_contrato)
            l_tbl_contrato.Controls.Add(l_trw_contrato)

            ' Each code in the list adds a row even if its case leaves the label and link empty.
            ' An unknown code adds an empty row.
            If l_str_vistaContrato <> "" Then
                For Each l_str_config As String In l_str_vistaContrato.Split(",")
                    l_trw_contrato = New TableRow
                    l_tbc_contrato = New TableCell

                    l_lbl_contrato = New Label
                    l_lnk_contrato = New HyperLink
                    l_lbl_contrato.CssClass = "lbl"
                    l_lnk_contrato.CssClass = "lbl_textoInformacion"

                    ' Each list entry must be an integer; CType throws on any other text.
                    Select Case CType(l_str_config, Integer)
                        Case samm_logica.enu_vistaContrato.condiciones
                            ' DBNull.Value.ToString is an empty string, so both null and empty
                            ' conditions are skipped.
                            If l_dtr_contrato("cnt_contrato_condiciones").ToString <> System.DBNull.Value.ToString Then
                                l_lbl_contrato.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_condiciones") & " : "
                                l_lnk_contrato.Text = HttpUtility.HtmlEncode(l_dtr_contrato("cnt_contrato_condiciones").ToString) & " <br/>"
                            End If
                        Case samm_logica.enu_vistaContrato.tipo_de_contrato
                            l_lbl_contrato.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_id_tipocontrato") & " : "
                            l_lnk_contrato.Text = HttpUtility.HtmlEncode(l_dtr_contrato("tipocontrato").ToString) & " <br/>"
                        Case samm_logica.enu_vistaContrato.tiempo_de_respuesta
                            ' Each response-time row becomes one HTML-encoded line ending in
                            ' "<br/>". The label is set only when at least one row exists.
                            l_dtt_Tiempo = cnt_tiempoRespuesta.f_dttcnt_tiempoRespuestas("active=1 and id_contrato=" & l_dtr_contrato("id_contrato"), "", "[doc_prioridadDocumento_prioridadDocumento] +' '+[doc_estrategiaPrioridad_estrategiaPrioridad]+' '+ cast([tiempolimite] as varchar) +' horas' as 'tiempoRespuesta'", web.f_str_empresaActual)
                            If l_dtt_Tiempo.Rows.Count > 0 Then
                                l_str_tpresp = ""
                                For Each l_dtr_tpresp As DataRow In l_dtt_Tiempo.Rows
                                    l_str_tpresp &= HttpUtility.HtmlEncode(l_dtr_tpresp("tiempoRespuesta").ToString) & " <br/>"
                                Next
                                l_lbl_contrato.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_tiemporespuesta_tiemporespuesta") & " : <br/>"
                                l_lnk_contrato.Text = l_str_tpresp
                            End If
                    End Select
                    l_tbc_contrato.Controls.Add(l_lbl_contrato)
                    l_tbc_contrato.Controls.Add(l_lnk_contrato)
                    l_trw_contrato.Controls.Add(l_tbc_contrato)
                    l_tbl_contrato.Controls.Add(l_trw_contrato)
                Next

            End If

        Next

        Return l_tbl_contrato
    End Function

    ''' <summary>
    ''' Opens the shared popup of the hosting page, so Page must be a FormularioASPX. p_str_titulo
    ''' is a key in res_etiquetas_equ, not a display text.
    ''' </summary>
    Private Sub s_propiedadesPopup(ByVal p_str_pop As String, ByVal p_str_parametro As String, ByVal p_str_titulo As String)
        CType(Page, FormularioASPX).popup.a_str_control = p_str_pop
        CType(Page, FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", p_str_titulo)
        CType(Page, FormularioASPX).popup.a_str_parametro = p_str_parametro
        CType(Page, FormularioASPX).popup.a_bol_abreDesdeTab = True
        CType(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Handles the postback fired by lnk_infoEquipo's onclick script.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The event target is compared by substring, so it matches the link's UniqueID whatever
        ' naming-container prefix it has.
        If Page.IsPostBack AndAlso Page.Request.Params("__EVENTTARGET").ToString.Contains("lnk_infoEquipo") Then
            s_propiedadesPopup("equ/pop_estadoEquipo.ascx", a_ind_idEquipo, "pop_estadoEquipo")
        End If
    End Sub

End Class
End Namespace
