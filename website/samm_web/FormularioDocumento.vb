' Shared base for pages that show one document held in m_obj_documento, with its action bar, state
' and numbering, plus the chain of documents it was created from. Page_Init calls
' s_estableceTipoDoc before any Load handler runs, and Page_LoadComplete calls
' s_estableceGenerarDeOtroDoc after all of them, so subclasses hook into both ends of the load
' cycle. f_lbl_numeroDoc, both f_tbl_linksDoc overloads, bln_sePuedeAprobar and bln_sePuedeCerrar
' read m_obj_documento without a Nothing check, so it must be loaded before they are called.
' s_bloquearPorEstado loads it on demand. Document creation goes through
' s_accionesAlCrearDocumento, which wraps the Shared f_str_accionesAlCrearDocumento and then
' updates the page.
Imports samm_logica
Imports capadatos.samm_datos
Imports reportes.doc_reportes
Imports bd
Imports samm_config
Imports System.Web.UI.WebControls
Imports System.Web
Imports samm_logica.Documento


Namespace samm_web
''' <summary>
''' Abstract page class. A concrete page supplies the two MustOverride hooks, and the helpers below
''' build WebControls from the document data.
''' </summary>
Public MustInherit Class FormularioDocumento
    Inherits FormularioASPX

    ''' <summary>
    ''' Starts at -1, a value outside the listed document types, and get_tipoDocumento and
    ''' tipoDocumento return it unchanged until something assigns it.
    ''' </summary>
    Protected m_enu_tipoDocumento As enu_tipoDocumento = -1
    ''' <summary>
    ''' f_lbl_numeroDoc, f_tbl_linksDoc, bln_sePuedeAprobar and bln_sePuedeCerrar dereference this
    ''' directly; only s_bloquearPorEstado fills it when it is Nothing or has id 0.
    ''' </summary>
    Protected m_obj_documento As doc_documento 'Objeto documento que controla la información mostrada en el formulario

    ''' <summary>
    ''' Invoked from Page_Init, so whatever it sets is available before the page's Load handlers
    ''' run.
    ''' </summary>
    Public MustOverride Sub s_estableceTipoDoc()
    ''' <summary>
    ''' Invoked from Page_LoadComplete, after every Load handler and control event of the request
    ''' has finished.
    ''' </summary>
    Public MustOverride Sub s_estableceGenerarDeOtroDoc()

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        s_estableceTipoDoc()
    End Sub

    ''' <summary>
    ''' Builds the action-bar parameter string from the document-flow rows whose origin matches the
    ''' document's subtype and current state. Each row adds "code,src=id|", so codes A and B for
    ''' document 15 give "A,src=15|B,src=15|", always ending in "|". No matching rows give an empty
    ''' string.
    ''' </summary>
    Public Function f_str_parametrosBarra(ByVal p_obj_doc As doc_documento, Optional ByVal p_bln_OTExterna As Boolean = False) As String
        Dim str_parametros As String = ""
        ' The filter is built from two integer properties. The third argument names the two
        ' columns read in the loop, and the last restricts rows to the current company's
        ' doc_flujodocumento data.
        Dim dtt_flujoDocumentos As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipodocumento_origen=" & p_obj_doc.a_int_id_subtipoDocumento & " and id_estadotipodocumento_origen=" & p_obj_doc.a_int_id_estadoTipoDocumento, "", "flujodocumento_codigo,id_subtipodocumento_destino", f_str_empresaActual("doc_flujodocumento"))
        For Each drw_flujoDocumento As DataRow In dtt_flujoDocumentos.Rows
            ' With the flag False, OrElse short-circuits and every row is kept; with it True, only
            ' rows whose destination subtype is OrdenTrabajoExterno are dropped.
            If (Not p_bln_OTExterna OrElse drw_flujoDocumento("id_subtipodocumento_destino") <> enu_subTipoDocumento.OrdenTrabajoExterno) Then
                str_parametros &= drw_flujoDocumento("flujodocumento_codigo") & ",src=" & p_obj_doc.a_int_id & "|"
            End If
        Next
        Return str_parametros
    End Function

    ''' <summary>
    ''' Configures the inherited popup control to load doc/pop_pendientes.ascx with the document id
    ''' as its parameter. The title is read from the res_etiquetas_doc global resource.
    ''' </summary>
    Public Sub s_mostrarPopPendientes(ByVal p_int_id_documento As Integer)
        Dim res_doc As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_etiquetas_doc", System.Reflection.Assembly.Load("App_GlobalResources"))

        With popup
            .a_str_titulo = res_doc.GetString("elementosPendientes")
            .a_str_control = "doc/pop_pendientes.ascx"
            .a_str_parametro = p_int_id_documento
            .a_bol_visible = True
        End With

    End Sub

    ''' <summary>
    ''' Returns a row whose single cell holds a nested HTML table with the state name, an optional
    ''' reason line and a 10px colour bar. When the document has no state id above zero, the row
    ''' still comes back, with an empty cell. The state and reason are loaded per call for the
    ''' current user.
    ''' </summary>
    Protected Function f_tr_estadoDocumento(ByVal p_obj_doc As doc_documento) As TableRow
        Dim tr_fila As New TableRow
        Dim tc_celda As New TableCell
        Dim obj_estado As doc_estadoTipoDocumento

        If (p_obj_doc.a_int_id_estadoTipoDocumento > 0) Then
            obj_estado = New doc_estadoTipoDocumento(p_obj_doc.a_int_id_estadoTipoDocumento, f_int_usuarioActual)
            tc_celda.Controls.Add(New LiteralControl("<table cellspacing=0 cellpadding=0 border=0>"))
            tc_celda.Controls.Add(New LiteralControl("<tr>"))
            tc_celda.Controls.Add(New LiteralControl("<td class='estado_documento_etiqueta'>"))
            tc_celda.Controls.Add(New LiteralControl(obj_estado.a_str_estadoTipoDocumento))
            tc_celda.Controls.Add(New LiteralControl("</td>"))
            tc_celda.Controls.Add(New LiteralControl("</tr>"))

            ' The reason line appears only for a positive reason id; its label comes from
            ' res_metadata and the reason text follows a non-breaking space.
            If p_obj_doc.a_int_id_motivoestado > 0 Then
                Dim res_meta As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_metadata", System.Reflection.Assembly.Load("App_GlobalResources"))
                Dim obj_motivo As New doc_motivoestado(p_obj_doc.a_int_id_motivoestado, f_int_usuarioActual)

                tc_celda.Controls.Add(New LiteralControl("<tr>"))
                tc_celda.Controls.Add(New LiteralControl("<td class='estado_documento_etiqueta'>"))
                tc_celda.Controls.Add(New LiteralControl(res_meta.GetString("doc_motivoestado_motivoestado")))
                tc_celda.Controls.Add(New LiteralControl("<span class='estado_documento_texto'>&nbsp;" & obj_motivo.a_str_motivoestado))
                tc_celda.Controls.Add(New LiteralControl("</span></td>"))
                tc_celda.Controls.Add(New LiteralControl("</tr>"))
            End If
            tc_celda.Controls.Add(New LiteralControl("<tr>"))
            ' "#" is prepended here, so a_str_color is used as a bare hex value, e.g. "FF0000"
            ' gives background-color:#FF0000.
            tc_celda.Controls.Add(New LiteralControl("<td style='width:100%;background-color:#" & obj_estado.a_str_color & "'>"))
            tc_celda.Controls.Add(New LiteralControl("<img alt='' src='../../images/interfaz/spacer.gif' style='height:10px'/>"))
            tc_celda.Controls.Add(New LiteralControl("</td>"))
            tc_celda.Controls.Add(New LiteralControl("</tr>"))
            tc_celda.Controls.Add(New LiteralControl("</table>"))
        End If
        tr_fila.Controls.Add(tc_celda)
        Return tr_fila

    End Function

    ''' <summary>
    ''' Same markup as f_tr_estadoDocumento, but returns the bare cell so the caller decides which
    ''' row it goes into; an empty cell is returned when there is no state.
    ''' </summary>
    Protected Function f_tr_estadoDocumentoMovil(ByVal p_obj_doc As doc_documento) As TableCell
        Dim tc_celda As New TableCell
        Dim obj_estado As doc_estadoTipoDocumento

        If (p_obj_doc.a_int_id_estadoTipoDocumento > 0) Then
            obj_estado = New doc_estadoTipoDocumento(p_obj_doc.a_int_id_estadoTipoDocumento, f_int_usuarioActual)
            tc_celda.Controls.Add(New LiteralControl("<table cellspacing=0 cellpadding=0 border=0>"))
            tc_celda.Controls.Add(New LiteralControl("<tr>"))
            tc_celda.Controls.Add(New LiteralControl("<td class='estado_documento_etiqueta'>"))
            tc_celda.Controls.Add(New LiteralControl(obj_estado.a_str_estadoTipoDocumento))
            tc_celda.Controls.Add(New LiteralControl("</td>"))
            tc_celda.Controls.Add(New LiteralControl("</tr>"))

            If p_obj_doc.a_int_id_motivoestado > 0 Then
                Dim res_meta As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_metadata", System.Reflection.Assembly.Load("App_GlobalResources"))
                Dim obj_motivo As New doc_motivoestado(p_obj_doc.a_int_id_motivoestado, f_int_usuarioActual)

                tc_celda.Controls.Add(New LiteralControl("<tr>"))
                tc_celda.Controls.Add(New LiteralControl("<td class='estado_documento_etiqueta'>"))
                tc_celda.Controls.Add(New LiteralControl(res_meta.GetString("doc_motivoestado_motivoestado")))
                tc_celda.Controls.Add(New LiteralControl("<span class='estado_documento_texto'>&nbsp;" & obj_motivo.a_str_motivoestado))
                tc_celda.Controls.Add(New LiteralControl("</span></td>"))
                tc_celda.Controls.Add(New LiteralControl("</tr>"))
            End If
            tc_celda.Controls.Add(New LiteralControl("<tr>"))
            tc_celda.Controls.Add(New LiteralControl("<td style='width:100%;background-color:#" & obj_estado.a_str_color & "'>"))
            tc_celda.Controls.Add(New LiteralControl("<img alt='' src='../../images/interfaz/spacer.gif' style='height:10px'/>"))
            tc_celda.Controls.Add(New LiteralControl("</td>"))
            tc_celda.Controls.Add(New LiteralControl("</tr>"))
            tc_celda.Controls.Add(New LiteralControl("</table>"))
        End If

        Return tc_celda

    End Function

    ''' <summary>
    ''' The text always comes from m_obj_documento; p_int_id is used only in the link URL. A
    ''' quotation with prefix COT, number 120 and version 3 reads "COT - 120  (3)", and version 1 or
    ''' any other document type reads "COT - 120".
    ''' </summary>
    Public Function f_lbl_numeroDoc(ByVal p_int_id As Integer, ByVal p_bln_link As Boolean) As Label
        Dim lbl_info As New Label
        If m_obj_documento.a_int_id_tipodocumento = enu_tipoDocumento.Cotizacion Then
            ' The quotation record is loaded from the current document's id only to obtain its
            ' version number.
            Dim obj_docC As New doc_documento_cotizacion(m_obj_documento.a_int_id, f_int_usuarioActual)
            If obj_docC.a_int_version > 1 Then
                lbl_info.Text = m_obj_documento.a_str_prefijo & " - " & m_obj_documento.a_int_documento_numero & "  (" & obj_docC.a_int_version & ")"
            Else
                lbl_info.Text = m_obj_documento.a_str_prefijo & " - " & m_obj_documento.a_int_documento_numero
            End If

        Else
            lbl_info.Text = m_obj_documento.a_str_prefijo & " - " & m_obj_documento.a_int_documento_numero
        End If

        lbl_info.CssClass = "lbl_docResaltado"

        If p_bln_link = True Then
            ' The label text is replaced by an anchor whose page name comes from the enum member
            ' name of the document type, e.g. type Cotizacion with id 8 links to
            ' doc_documento_Cotizacion.aspx?id=8.
            lbl_info.Text = "<a class='lbl_docResaltado' style='text-decoration:underline;cursor:pointer' href='doc_documento_" & [Enum].GetName(GetType(enu_tipoDocumento), m_obj_documento.a_int_id_tipodocumento) & ".aspx?id=" & p_int_id & "'>" & lbl_info.Text & "</a>"
        End If

        Return lbl_info
    End Function


    ''' <summary>
    ''' Walks back from the current document through each document's a_int_id_documento, adding a
    ''' header and then one hyperlink row per predecessor, each with a "(-)" association button.
    ''' dtt_relacionados records visited ids, so a chain that loops back on itself stops and is
    ''' flagged in int_docAnt. With no predecessor, the table holds only the "(+)" associate button.
    ''' </summary>
    Public Function f_tbl_linksDoc(ByVal p_int_id As Integer) As Table

        Dim tbl_linksDoc As New Table
        Dim tr_fila As TableRow
        Dim tc_celda As TableCell
        Dim lbl_info As HyperLink
        Dim obj_doc As doc_documento
        Dim int_id_docAprobado As Integer
        Dim int_id_doc As Integer
        Dim lkb_pop As New LinkButton
        Dim obj_seg As New Seguridad
        obj_seg.s_setPermisos(f_str_rolActual)
        Dim int_docAnt As Integer = 0

        int_id_doc = m_obj_documento.a_int_id_documento

        Dim objdocI As doc_documento_cotizacion
        Dim dtt_relacionados As New DataTable
        'Se usan los documentos relacionados por llaves para asegurarque no haya filas repetidas cuando se relacionan 2 o más docs contra 1 mismo
        dtt_relacionados.Columns.Add(New System.Data.DataColumn("id_documento", GetType(Integer)))

        Dim res_etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas_doc", System.Reflection.Assembly.Load("App_GlobalResources"))
        ' An Integer compared with Nothing is compared with 0, so this branch is the document with
        ' no related document.
        If int_id_doc = Nothing Then 'No tiene ningún documento asociado, existe la opción asociar
            tc_celda = New TableCell
            tr_fila = New TableRow
            lkb_pop = New LinkButton
            lkb_pop.ID = "lkb_asociar"
            lkb_pop.CssClass = "lnk"
            ' The permission is checked against the page name: the last path segment cut at
            ' ".aspx", so "/x/doc_documento_Solicitud.aspx" checks "doc_documento_Solicitud" for
            ' action "asociar"; without it the button is hidden.
            If obj_seg.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "asociar") Then
                lkb_pop.Visible = True
                ' The postback argument is "id|relatedId" of the current document; here the
                ' related part is 0, e.g. "42|0".
                lkb_pop.OnClientClick = "javascript:__doPostBack('" + lkb_pop.UniqueID + "','" & m_obj_documento.a_int_id & "|" & m_obj_documento.a_int_id_documento() & "')"
            Else
                lkb_pop.Visible = False
            End If
            lkb_pop.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "asociar") & "(+)"
            tc_celda.Controls.Add(lkb_pop)
            tr_fila.Controls.Add(tc_celda)
            tbl_linksDoc.Controls.Add(tr_fila)
        End If

        ' Ends when a document has no related id (0) or when the visited check below sets
        ' int_id_doc back to 0.
        While int_id_doc <> Nothing
            'Si no está controlando el documento inicial, hay que pasar al siguiente identificado por el id_documento del documento
            If dtt_relacionados.Select("id_documento =" & int_id_doc).Length = 0 Then
                ' The id is recorded before the document is loaded, so a chain A→B→A renders A and
                ' B once and stops on the second A.
                Dim dr_nuevaFila As DataRow = dtt_relacionados.NewRow
                dr_nuevaFila("id_documento") = int_id_doc
                dtt_relacionados.Rows.Add(dr_nuevaFila)

                obj_doc = New doc_documento(int_id_doc)
                'Titulo y columna de relacionados                
                If tbl_linksDoc.Controls.Count = 0 Then
                    tr_fila = New TableRow
                    tc_celda = New TableCell
                    tc_celda.CssClass = "lbl_etiquetaInformacion"
                    tc_celda.Text = res_etiquetas.GetString("documentosAnteriores")
                    tr_fila.Controls.Add(tc_celda)
                    tbl_linksDoc.Controls.Add(tr_fila)
                End If

                tr_fila = New TableRow
                tc_celda = New TableCell
                lbl_info = New HyperLink
                With lbl_info

                    ' The link page comes from the enum member name of that document's own type,
                    ' not the current page's type.
                    .NavigateUrl = "doc_documento_" & [Enum].GetName(GetType(enu_tipoDocumento), obj_doc.a_int_id_tipodocumento) & ".aspx?id=" & int_id_doc
                    If obj_doc.a_int_id_tipodocumento = enu_tipoDocumento.Cotizacion Then
                        objdocI = New doc_documento_cotizacion(obj_doc.a_int_id, f_int_usuarioActual)
                        If objdocI.a_int_version > 1 Then
                            .Text = obj_doc.a_str_prefijo & " - " & obj_doc.a_int_documento_numero & "  (" & objdocI.a_int_version & ")"
                        Else
                            .Text = obj_doc.a_str_prefijo & " - " & obj_doc.a_int_documento_numero
                        End If
                    Else
                        .Text = obj_doc.a_str_prefijo & " - " & obj_doc.a_int_documento_numero
                    End If
                    .CssClass = "lnk"
                    ' Overdue solicitudes in state CUR are shown in red. And does not
                    ' short-circuit, so the state lookup runs for every document in the chain, not
                    ' only solicitudes.
                    If obj_doc.a_int_id_tipodocumento = enu_tipoDocumento.Solicitud And obj_doc.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("CUR", enu_tipoDocumento.Solicitud, f_str_empresaActual("doc_estadoTipodocumento")) AndAlso obj_doc.a_dat_fechaLimite_fh < Now Then
                        .ForeColor = Drawing.Color.Red
                    End If
                End With
                tc_celda.Controls.Add(lbl_info)
                tr_fila.Controls.Add(tc_celda)

                ' int_docAnt is raised only in the branch that also ends the loop, so it is still
                ' 0 here and every chain row gets its button.
                If int_docAnt = 0 Then
                    tc_celda = New TableCell
                    lkb_pop = New LinkButton
                    ' Row count includes the id just added, so IDs run "lkb_asociar",
                    ' "lkb_asociar_2", "lkb_asociar_3", keeping sibling control IDs distinct.
                    lkb_pop.ID = "lkb_asociar" & If(dtt_relacionados.Rows.Count > 1, "_" & dtt_relacionados.Rows.Count, "")
                    lkb_pop.CssClass = "lnk"
                    lkb_pop.CommandArgument = m_obj_documento.a_int_id
                    lkb_pop.CommandName = "pop_asociar"

                    If obj_seg.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "asociar") Then
                        lkb_pop.Visible = True
                        ' Every button in the chain posts the current document's id pair, not the
                        ' id of the row it sits in.
                        lkb_pop.OnClientClick = "javascript:__doPostBack('" + lkb_pop.UniqueID + "','" & m_obj_documento.a_int_id & "|" & m_obj_documento.a_int_id_documento() & "')"
                    Else
                        lkb_pop.Visible = False
                    End If
                    lkb_pop.Text = "(-)"
                    tc_celda.Controls.Add(lkb_pop)
                    tr_fila.Controls.Add(tc_celda)
                End If
                tbl_linksDoc.Controls.Add(tr_fila)
                ' Moves one step back along the chain to the next related document.
                int_id_doc = obj_doc.a_int_id_documento()

            Else
                ' Reaching an id already listed ends the walk and marks that the chain came back
                ' on itself.
                int_id_doc = Nothing
                int_docAnt += 1
            End If
        End While

        ' Caso borrado
        If int_docAnt > 0 Then
            ' Added only after a repeated id was found. Unlike the association buttons, it is
            ' shown without a permission check and carries an empty CommandName, with the errorDoc
            ' label.
            Dim lkb_borrado As New LinkButton
            tc_celda = New TableCell
            tr_fila = New TableRow
            lkb_borrado = New LinkButton
            lkb_borrado.ID = "lkb_desasociar"
            lkb_borrado.CssClass = "lnk"
            lkb_borrado.CommandArgument = m_obj_documento.a_int_id
            lkb_borrado.CommandName = ""
            lkb_borrado.Visible = True
            lkb_borrado.OnClientClick = "javascript:__doPostBack('" + lkb_borrado.UniqueID + "','" & m_obj_documento.a_int_id & "|" & m_obj_documento.a_int_id_documento() & "')"
            lkb_borrado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "errorDoc") & "(-)"
            tc_celda.Controls.Add(lkb_borrado)
            tr_fila.Controls.Add(tc_celda)
            tbl_linksDoc.Controls.Add(tr_fila)
        End If
        Return tbl_linksDoc

    End Function

    ''' <summary>
    ''' Same chain walk and buttons as the single-argument overload, plus a first row holding the
    ''' latest horometer reading of equipment p_int_equ for the first predecessor. That row is
    ''' inserted before the header on the first iteration and is added even when it stays empty.
    ''' </summary>
    Public Function f_tbl_linksDoc(ByVal p_int_id As Integer, ByVal p_int_equ As Integer) As Table

        Dim tbl_linksDoc As New Table
        Dim tr_fila As TableRow
        Dim tc_celda As TableCell
        Dim lbl_info As HyperLink
        Dim lkb_pop As New LinkButton
        Dim obj_seg As New samm_logica.Seguridad
        Dim lbl_horo As Label
        Dim lbl_etHorometro As Label
        Dim dtt_trazTmp As DataTable
        obj_seg.s_setPermisos(f_str_rolActual)
        Dim int_docAnt As Integer = 0
        Dim obj_doc As doc_documento
        Dim obj_docC As doc_documento_cotizacion
        Dim int_id_docAprobado As Integer
        Dim int_id_doc As Integer
        Dim res_etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas_doc", System.Reflection.Assembly.Load("App_GlobalResources"))

        int_id_doc = m_obj_documento.a_int_id_documento
        Dim dtt_relacionados As New DataTable

        'Se usan los documentos relacionados por llaves para asegurarque no haya filas repetidas cuando se relacionan 2 o más docs contra 1 mismo
        dtt_relacionados.Columns.Add(New System.Data.DataColumn("id_documento", GetType(Integer)))

        If int_id_doc = Nothing Then 'No tiene ningún documento asociado, existe la opción asociar
            tc_celda = New TableCell
            tr_fila = New TableRow
            lkb_pop = New LinkButton
            lkb_pop.ID = "lkb_asociar"
            lkb_pop.CssClass = "lnk"
            If obj_seg.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "asociar") Then
                lkb_pop.Visible = True
                lkb_pop.OnClientClick = "javascript:__doPostBack('" + lkb_pop.UniqueID + "','" & m_obj_documento.a_int_id & "|" & m_obj_documento.a_int_id_documento() & "')"
            Else
                lkb_pop.Visible = False
            End If
            lkb_pop.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "asociar") & "(+)"
            tc_celda.Controls.Add(lkb_pop)
            tr_fila.Controls.Add(tc_celda)
            tbl_linksDoc.Controls.Add(tr_fila)
        End If

        While int_id_doc <> Nothing
            'Si no está controlando el documento inicial, hay que pasar al siguiente identificado por el id_documento del documento
            If dtt_relacionados.Select("id_documento =" & int_id_doc).Length = 0 Then
                Dim dr_nuevaFila As DataRow = dtt_relacionados.NewRow
                dr_nuevaFila("id_documento") = int_id_doc
                dtt_relacionados.Rows.Add(dr_nuevaFila)

                obj_doc = New doc_documento(int_id_doc)
                'Titulo y columna de relacionados                
                If tbl_linksDoc.Controls.Count = 0 Then 'Es el primer documento sobre el que se controla éste documento
                    'Imprime el horometro más reciente de éste docuemnto
                    tr_fila = New TableRow
                    tc_celda = New TableCell
                    ' The equipment is loaded on every first iteration, before p_int_equ is
                    ' tested, so its catalog id is available to the condition below.
                    Dim obj_equ As New equ_equipo(p_int_equ, f_int_usuarioActual)

                    ' AndAlso binds looser than And, so this reads p_int_equ > 0 AndAlso (catalog
                    ' handles horometer And first document is a Solicitud); with no equipment the
                    ' catalog check is skipped.
                    If p_int_equ > 0 AndAlso Equipo.f_bol_manejaHorometro(obj_equ.a_int_id_catalogo_equipo) And obj_doc.a_int_id_tipodocumento() = enu_tipoDocumento.Solicitud Then
                        lbl_horo = New Label
                        lbl_etHorometro = New Label
                        lbl_horo.CssClass = "lbl_textoInformacion"
                        lbl_etHorometro.CssClass = "lbl_etiquetaInformacion"

                        ' Selects at most one trace row, the newest by fecha_ff, for this document
                        ' and equipment, excluding entry-type traces; the last argument is empty,
                        ' so no company column is applied.
                        dtt_trazTmp = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & enu_tipoTrazabilidad.Entrada & " and id_documento=" & obj_doc.a_int_id & "and id_equipo=" & p_int_equ, "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")
                        If dtt_trazTmp.Rows.Count > 0 Then 'Un equipo sólo puede tener un horómetro por documento debido a que se sacan las entradas
                            lbl_etHorometro.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "horometroSol")
                            ' Takes the horometro value of that single newest row; with no row,
                            ' the label and reading are not added and the cell stays empty.
                            lbl_horo.Text = dtt_trazTmp.Rows(0).Item("horometro")
                            tc_celda.Controls.Add(lbl_etHorometro)
                            tc_celda.Controls.Add(New LiteralControl("<br/>"))
                            tc_celda.Controls.Add(lbl_horo)
                        End If

                    End If
                    ' Both the horometer row and the header row are added here, so the table never
                    ' counts as empty again and this block runs once.
                    tr_fila.Controls.Add(tc_celda)
                    tbl_linksDoc.Controls.Add(tr_fila)

                    tr_fila = New TableRow
                    tc_celda = New TableCell
                    tc_celda.CssClass = "lbl_etiquetaInformacion"
                    tc_celda.Text = res_etiquetas.GetString("documentosAnteriores")
                    tr_fila.Controls.Add(tc_celda)
                    tbl_linksDoc.Controls.Add(tr_fila)
                End If

                tr_fila = New TableRow
                tc_celda = New TableCell
                lbl_info = New HyperLink
                With lbl_info
                    .NavigateUrl = "doc_documento_" & [Enum].GetName(GetType(enu_tipoDocumento), obj_doc.a_int_id_tipodocumento) & ".aspx?id=" & int_id_doc
                    If obj_doc.a_int_id_tipodocumento = enu_tipoDocumento.Cotizacion Then
                        obj_docC = New doc_documento_cotizacion(obj_doc.a_int_id, f_int_usuarioActual)
                        If obj_docC.a_int_version > 1 Then
                            .Text = obj_doc.a_str_prefijo & " - " & obj_doc.a_int_documento_numero & "  (" & obj_docC.a_int_version & ")"
                        Else
                            .Text = obj_doc.a_str_prefijo & " - " & obj_doc.a_int_documento_numero
                        End If
                    Else
                        .Text = obj_doc.a_str_prefijo & " - " & obj_doc.a_int_documento_numero
                    End If
                    .CssClass = "lnk"

                    If obj_doc.a_int_id_tipodocumento = enu_tipoDocumento.Solicitud And obj_doc.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("CUR", enu_tipoDocumento.Solicitud, f_str_empresaActual("doc_estadoTipodocumento")) AndAlso obj_doc.a_dat_fechaLimite_fh < Now Then
                        .ForeColor = Drawing.Color.Red
                    End If

                End With
                tc_celda.Controls.Add(lbl_info)
                tr_fila.Controls.Add(tc_celda)

                If int_docAnt = 0 Then
                    tc_celda = New TableCell
                    lkb_pop = New LinkButton
                    lkb_pop.ID = "lkb_asociar" & If(dtt_relacionados.Rows.Count > 1, "_" & dtt_relacionados.Rows.Count, "")
                    lkb_pop.CssClass = "lnk"
                    lkb_pop.CommandArgument = m_obj_documento.a_int_id
                    lkb_pop.CommandName = "pop_asociar"

                    If obj_seg.f_bln_tienePermiso(Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0), "asociar") Then
                        lkb_pop.Visible = True
                        lkb_pop.OnClientClick = "javascript:__doPostBack('" + lkb_pop.UniqueID + "','" & m_obj_documento.a_int_id & "|" & m_obj_documento.a_int_id_documento() & "')"
                    Else
                        lkb_pop.Visible = False
                    End If
                    lkb_pop.Text = "(-)"
                    tc_celda.Controls.Add(lkb_pop)
                    tr_fila.Controls.Add(tc_celda)
                End If
                tbl_linksDoc.Controls.Add(tr_fila)
                int_id_doc = obj_doc.a_int_id_documento()

            Else
                int_id_doc = Nothing
                int_docAnt += 1
            End If

        End While

        ' Caso borrado
        If int_docAnt > 0 Then
            Dim lkb_borrado As New LinkButton
            tc_celda = New TableCell
            tr_fila = New TableRow
            lkb_borrado = New LinkButton
            lkb_borrado.ID = "lkb_desasociar"
            lkb_borrado.CssClass = "lnk"
            lkb_borrado.CommandArgument = m_obj_documento.a_int_id
            lkb_borrado.CommandName = ""
            lkb_borrado.Visible = True
            lkb_borrado.OnClientClick = "javascript:__doPostBack('" + lkb_borrado.UniqueID + "','" & m_obj_documento.a_int_id & "|" & m_obj_documento.a_int_id_documento() & "')"
            lkb_borrado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "errorDoc") & "(-)"
            tc_celda.Controls.Add(lkb_borrado)
            tr_fila.Controls.Add(tc_celda)
            tbl_linksDoc.Controls.Add(tr_fila)
        End If


        Return tbl_linksDoc

    End Function

    ''' <summary>
    ''' Can only keep or remove edit rights: a form that already cannot edit is set read-only
    ''' without loading the document. Otherwise the document is loaded if missing, and
    ''' Documento.f_bln_puedeEditar decides whether the form goes to component editing or read-only.
    ''' </summary>
    Protected Sub s_bloquearPorEstado(ByVal p_obj_form As formularioASCX, ByVal p_int_idDocumento As Integer)
        'Bloquear formulario de acuerdo al estado del documento

        Dim bln_editableXEstado As Boolean
        If p_obj_form.a_bln_puedeEditar Then
            If m_obj_documento Is Nothing Then
                m_obj_documento = New doc_documento(p_int_idDocumento, f_int_usuarioActual)
            ElseIf m_obj_documento.a_int_id = Nothing Then
                m_obj_documento = New doc_documento(p_int_idDocumento, f_int_usuarioActual)
            End If
            ' This assignment also stores the loaded document in m_obj_documento for the other
            ' helpers of this request.
            p_obj_form.a_bln_puedeEditar = Documento.f_bln_puedeEditar(m_obj_documento)
        End If

        If p_obj_form.a_bln_puedeEditar Then
            p_obj_form.a_enu_estadoFormulario = enu_estadoFormulario.EdicionComponentes
            'Bloquea los componentes que se editan por públicar, tienen que ser controles personalizados basados en el formularioBasico
        Else
            p_obj_form.a_enu_estadoFormulario = enu_estadoFormulario.SoloLectura
        End If

    End Sub

    ''' <summary>
    ''' Returns the field as it stands, -1 if nothing has assigned it; tipoDocumento below returns
    ''' the same value.
    ''' </summary>
    Public Function get_tipoDocumento() As enu_tipoDocumento
        Return m_enu_tipoDocumento
    End Function

    ''' <summary>
    ''' Tipo de documento de la pagina, el mismo que devuelve get_tipoDocumento.
    ''' </summary>
    Public Function tipoDocumento() As enu_tipoDocumento
        Return m_enu_tipoDocumento
    End Function

    ''' <summary>
    ''' With no subtype selected (value 0 or less), nothing changes. Otherwise the subtype's prefix
    ''' is copied into the textbox; the filter flag sets a temporary filter on that prefix and
    ''' rebinds, and p_bln_enlazar matters only when the filter flag is False.
    ''' </summary>
    Public Sub s_setPrefijo(ByVal p_bus_subtipo As samm_controles.busquedaAvanzada, ByVal p_txtPrefijo As TextBox, Optional ByVal p_bln_aplicarFiltroPrefijo As Boolean = False, Optional ByVal p_bln_enlazar As Boolean = False)
        If (p_bus_subtipo.ValorSeleccionado > 0) Then
            Dim obj_sub As New doc_subtipoDocumento(p_bus_subtipo.ValorSeleccionado)
            p_txtPrefijo.Text = obj_sub.a_str_prefijo
            If p_bln_aplicarFiltroPrefijo Then
                ' Single quotes are doubled for the filter expression, so a prefix O'B becomes
                ' prefijo='O''B'.
                p_bus_subtipo.a_str_filtroTemporal = "prefijo='" & Replace(obj_sub.a_str_prefijo, "'", "''") & "'"
                p_bus_subtipo.s_enlazar()
            ElseIf p_bln_enlazar Then
                p_bus_subtipo.s_enlazar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the states the current role may move this document to from its current state, and
    ''' returns True only when one of them is the document type's APR state. An empty list gives
    ''' False.
    ''' </summary>
    Protected Function bln_sePuedeAprobar() As Boolean
        'Evalua si el estado actual queda en las posibilidades de aprobación
        Dim bln_puedeAprobarXRegla As Boolean = False
        ' CInt converts the role string, so the current role must be numeric text here.
        Dim dttEstadosDoc As DataTable = Documento.f_dtt_estadosDocumentoActual(m_obj_documento.a_int_id, f_int_usuarioActual, f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"), CInt(f_str_rolActual()))
        Dim int_apr As Integer = Documento.f_int_estadoDocumento("APR", m_obj_documento.a_int_id_tipodocumento, f_str_empresaActual("doc_estadoTipoDocumento"))

        For Each drw_est As DataRow In dttEstadosDoc.Rows
            If drw_est("id") = int_apr Then bln_puedeAprobarXRegla = True
        Next
        Return bln_puedeAprobarXRegla
    End Function

    Protected Function bln_sePuedeCerrar() As Boolean
        ' Delegates entirely to Documento, passing the document, the role and the company's
        ' state-table key.
        Return Documento.f_bln_puedeCerrarXreglasEstado(m_obj_documento, f_str_rolActual, f_str_empresaActual("doc_estadoTipoDocumento"))
    End Function

    Private Sub Page_LoadComplete(sender As Object, e As EventArgs) Handles Me.LoadComplete
        s_estableceGenerarDeOtroDoc()
    End Sub

    ''' <summary>
    ''' Maps the document type to its default-subtype preference key and parses the stored value. An
    ''' empty preference, or a type not listed in the Select, gives -1, e.g. PredSol "7" returns 7.
    ''' A non-numeric stored value makes Integer.Parse throw.
    ''' </summary>
    Public Function f_int_subtipoPredeterminado(ByVal p_int_tipoDocumento As Integer) As Integer
        Dim str_idSub As String = "-1"

        Select Case p_int_tipoDocumento
            Case enu_tipoDocumento.Cotizacion
                ' IIf evaluates both branches, so the preference is read twice on each call
                ' whatever its value.
                str_idSub = IIf(f_str_leerPreferencia(enu_preferencias.PredCot.ToString) <> "", f_str_leerPreferencia(enu_preferencias.PredCot.ToString), "-1")
            Case enu_tipoDocumento.InformeTecnico
                ' The Integer -1 in this branch becomes the string "-1" when stored in str_idSub,
                ' so it parses the same as the other cases.
                str_idSub = IIf(f_str_leerPreferencia(enu_preferencias.PredInfT.ToString) <> "", f_str_leerPreferencia(enu_preferencias.PredInfT.ToString), -1)
            Case enu_tipoDocumento.Prefactura
                str_idSub = IIf(f_str_leerPreferencia(enu_preferencias.PredPre.ToString) <> "", f_str_leerPreferencia(enu_preferencias.PredPre.ToString), "-1")
            Case enu_tipoDocumento.Elaboracion
                str_idSub = IIf(f_str_leerPreferencia(enu_preferencias.PredInfE.ToString) <> "", f_str_leerPreferencia(enu_preferencias.PredInfE.ToString), "-1")
            Case enu_tipoDocumento.Visita
                str_idSub = IIf(f_str_leerPreferencia(enu_preferencias.PredVis.ToString) <> "", f_str_leerPreferencia(enu_preferencias.PredVis.ToString), "-1")
            Case enu_tipoDocumento.OrdenCliente
                str_idSub = IIf(f_str_leerPreferencia(enu_preferencias.PredOC.ToString) <> "", f_str_leerPreferencia(enu_preferencias.PredOC.ToString), "-1")
            Case enu_tipoDocumento.Solicitud
                str_idSub = IIf(f_str_leerPreferencia(enu_preferencias.PredSol.ToString) <> "", f_str_leerPreferencia(enu_preferencias.PredSol.ToString), "-1")
            Case enu_tipoDocumento.OrdenTrabajoInterno
                str_idSub = IIf(f_str_leerPreferencia(enu_preferencias.PredOTI.ToString) <> "", f_str_leerPreferencia(enu_preferencias.PredOTI.ToString), "-1")
            Case enu_tipoDocumento.OrdenTrabajoExterno
                str_idSub = IIf(f_str_leerPreferencia(enu_preferencias.PredOTE.ToString) <> "", f_str_leerPreferencia(enu_preferencias.PredOTE.ToString), "-1")
        End Select

        Return Integer.Parse(str_idSub)

    End Function

    ''' <summary>
    ''' Runs the Shared creation actions and, only when they return an empty string, writes the
    ''' document number into the optional textbox. It then opens the pending popup if the document
    ''' has pending comments and registers the refresh script. The returned text is the validation
    ''' message, empty on success.
    ''' </summary>
    Public Function s_accionesAlCrearDocumento(ByVal p_int_idRegistroDuplicar As Integer, ByVal p_int_idDocumento As Integer, ByVal p_obj_textboxNumero As TextBox) As String
        Dim str_errorValidacionDuplicar As String = ""
        Dim int_numeroDoc As Integer

        str_errorValidacionDuplicar = f_str_accionesAlCrearDocumento(p_int_idRegistroDuplicar, p_int_idDocumento, int_numeroDoc)
        If str_errorValidacionDuplicar = "" Then
            If p_obj_textboxNumero IsNot Nothing Then
                p_obj_textboxNumero.Text = int_numeroDoc
            End If

            If Documento.f_bol_comentariosPendientes(p_int_idDocumento, f_str_empresaActual("doc_pendienteDocumento")) Then
                s_mostrarPopPendientes(p_int_idDocumento)
            End If
            ' The script refreshes the opener's grid only when this window has a history length of
            ' 1, i.e. it was opened directly as a new window rather than navigated to.
            CType(Me.Page.Master, MasterPage).s_aplicarScript(Me, "if(window.history.length==1)window.opener.actualizarGrilla('s_actualizarXNuevoDoc()');", False)
        Else
            Return str_errorValidacionDuplicar
        End If
        Return str_errorValidacionDuplicar

    End Function


    ''' <summary>
    ''' Acciones que debe tener el documento cuando se crea
    ''' </summary>
    Public Shared Function f_str_accionesAlCrearDocumento(ByVal p_int_idRegistroDuplicar As Integer, ByVal p_int_idDocumento As Integer, ByRef p_int_numeroDocumento As Integer) As String

        ' The document is loaded first so its number, related id, type and subtype can be read
        ' after the creation call.
        Dim str_puedeDuplicar As String = ""
        Dim obj_doc As New doc_documento(p_int_idDocumento, f_int_usuarioActual)
        ' Passes the document id first and the record to duplicate second, the reverse of this
        ' method's own parameter order.
        str_puedeDuplicar = f_str_accionesAlCrearDocumento1(p_int_idDocumento, p_int_idRegistroDuplicar, f_int_usuarioActual, f_str_empresaActual("doc_documento"), f_str_licencia(True))

        p_int_numeroDocumento = obj_doc.a_int_documento_numero
        Dim enu_pref As enu_preferencias
        ' Only a document with no related document (id 0) can record its subtype as the default
        ' for its type; a type not listed leaves enu_pref at its zero default.
        If obj_doc.a_int_id_documento = Nothing Then
            Select Case obj_doc.a_int_id_tipodocumento()
                Case enu_tipoDocumento.Cotizacion
                    enu_pref = enu_preferencias.PredCot
                Case enu_tipoDocumento.InformeTecnico
                    enu_pref = enu_preferencias.PredInfT
                Case enu_tipoDocumento.Prefactura
                    enu_pref = enu_preferencias.PredPre
                Case enu_tipoDocumento.Elaboracion
                    enu_pref = enu_preferencias.PredInfE
                Case enu_tipoDocumento.Visita
                    enu_pref = enu_preferencias.PredVis
                Case enu_tipoDocumento.OrdenCliente
                    enu_pref = enu_preferencias.PredOC
                Case enu_tipoDocumento.Solicitud
                    enu_pref = enu_preferencias.PredSol
                Case enu_tipoDocumento.OrdenTrabajoInterno
                    enu_pref = enu_preferencias.PredOTI
                Case enu_tipoDocumento.OrdenTrabajoExterno
                    enu_pref = enu_preferencias.PredOTE
            End Select

            Dim str_preferencia As String = f_str_leerPreferencia(enu_pref.ToString)

            ' IsNumeric guards CInt, so an empty, non-numeric, zero or negative preference is
            ' overwritten. For example, no PredSol stored and a new solicitud of subtype 4 saves
            ' 4, while a stored "9" is kept.
            If Not (IsNumeric(str_preferencia) AndAlso CInt(str_preferencia) > 0) Then
                s_guardarPreferencia(enu_pref.ToString, obj_doc.a_int_id_subtipoDocumento)
            End If
        End If


        ' Returns the text from f_str_accionesAlCrearDocumento1 unchanged;
        ' s_accionesAlCrearDocumento treats an empty string as success.
        Return str_puedeDuplicar

    End Function


End Class
End Namespace
