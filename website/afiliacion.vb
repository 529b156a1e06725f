' Keeps a per-session list of equipment ids being affiliated, and builds a read-only table that
' summarises a contract. The list lives in the session under "samm_equiposAfiliacion", so each new
' instance picks up what earlier requests left there. Every add or remove writes the list back
' under that key. a_int_idTempario is kept under its own session key, and s_terminar resets both.
' The shared f_tbl_Informacion needs no instance: it loads the contract, its client and, when one
' is linked, its rental document, and lays their labelled values out in one or two cells.
Imports samm_logica
Imports capadatos
Imports samm_web
Imports System.Web.HttpContext
Imports System.Web.UI.WebControls
Public Class afiliacion
    ''' <summary>
    ''' Equipment ids in insertion order, each held at most once as long as changes go through
    ''' s_agregarEquipo; after the constructor runs it is the object last stored under the session
    ''' key.
    ''' </summary>
    Private m_intV_equiposAfiliados As ArrayList
    Private m_int_idContratoDetallevisita As Integer
    ''' <summary>
    ''' Returns 0 when the session key is unset, because converting Nothing to Integer yields 0;
    ''' s_terminar also sets it back to 0.
    ''' </summary>
    Public Property a_int_idTempario() As Integer
        Get
            Return CType(Current.Session("samm_temparioContrato"), Integer)
        End Get
        Set(ByVal value As Integer)
            Current.Session("samm_temparioContrato") = value
        End Set
    End Property

    ''' <summary>
    ''' Reuses an existing session list so selections carry across requests, otherwise starts an
    ''' empty one; either way the list is stored back, so later calls find the key set.
    ''' </summary>
    Public Sub New(ByVal p_int_idContratoDetalleVisita As Integer)
        m_int_idContratoDetallevisita = p_int_idContratoDetalleVisita
        If Current.Session("samm_equiposAfiliacion") Is Nothing Then
            m_intV_equiposAfiliados = New ArrayList()
        Else
            m_intV_equiposAfiliados = CType(Current.Session("samm_equiposAfiliacion"), ArrayList)
        End If
        Current.Session("samm_equiposAfiliacion") = m_intV_equiposAfiliados
    End Sub

    ''' <summary>
    ''' Ignores an id already present, since Contains compares the boxed Integers by value: adding 5
    ''' twice leaves one entry and a count of 1. The session is only rewritten when the list
    ''' actually changes.
    ''' </summary>
    Public Sub s_agregarEquipo(ByVal p_int_idEquipo As Integer)
        If Not m_intV_equiposAfiliados.Contains(p_int_idEquipo) Then
            m_intV_equiposAfiliados.Add(p_int_idEquipo)
            Current.Session("samm_equiposAfiliacion") = m_intV_equiposAfiliados
        End If
    End Sub

    ''' <summary>
    ''' An id that is not in the list is a no-op. Adds refuse duplicates, so Remove drops the only
    ''' occurrence: {5, 9} minus 5 gives {9}.
    ''' </summary>
    Public Sub s_quitarEquipo(ByVal p_int_idEquipo As Integer)
        If m_intV_equiposAfiliados.Contains(p_int_idEquipo) Then
            m_intV_equiposAfiliados.Remove(p_int_idEquipo)
            Current.Session("samm_equiposAfiliacion") = m_intV_equiposAfiliados
        End If
    End Sub

    Public Function f_int_numequipos() As Integer
        Return m_intV_equiposAfiliados.Count
    End Function

    ''' <summary>
    ''' Copies the ids into a new Integer array in insertion order; an empty list gives a
    ''' zero-length array.
    ''' </summary>
    Public Function f_intV_getEquipos() As Integer()
        Return CType(m_intV_equiposAfiliados.ToArray(GetType(Integer)), Integer())
    End Function

    ''' <summary>
    ''' Same ids as decimal strings in the same order, e.g. {3, 17} becomes {"3", "17"}.
    ''' </summary>
    Public Function f_strV_getEquipos() As String()
        Dim v_arl_salida As New ArrayList()
        For Each v_int_Equipo As Integer In m_intV_equiposAfiliados
            v_arl_salida.Add(v_int_Equipo.ToString)
        Next
        Return CType(v_arl_salida.ToArray(GetType(String)), String())
    End Function

    ''' <summary>
    ''' Clears the session list and resets the stored id to 0. This instance's field still points to
    ''' the old list, so a later change through this instance writes that list back to the session.
    ''' </summary>
    Public Sub s_terminar()
        Current.Session("samm_equiposAfiliacion") = Nothing
        a_int_idTempario = 0
    End Sub

    ''' <summary>
    ''' Builds a one-row table for contract p_int_idContrato. With p_bln_horizontal, the contract
    ''' link and client sit in the first cell. The number, dates, equipment count and optional
    ''' rental link go in a second cell, each label followed directly by its value. Otherwise
    ''' everything stacks in a single cell, with a line break between each label and value.
    ''' Horizontal mode therefore yields a row of two cells, vertical mode a row of one.
    ''' </summary>
    Public Shared Function f_tbl_Informacion(ByVal p_int_idContrato As Integer, ByVal p_bln_horizontal As Boolean) As Table
        Dim v_tbl_tabla As New Table()
        Dim v_tbr_fila As New TableRow()
        Dim v_tbc_celda As New TableCell()
        v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        Dim v_lbl_valor As Label
        Dim v_lbl_etiqueta As Label
        ' Loads the contract for the current user; its ids drive every later lookup.
        Dim v_cnt_contrato As capadatos.samm_datos.cnt_contrato = New capadatos.samm_datos.cnt_contrato(p_int_idContrato, website.samm_web.web.f_int_usuarioActual)
        ' The rental document object is built before checking whether the contract has one; its
        ' fields are only shown when a_int_id_documento_alquiler is above 0.
        Dim v_doc_alq As capadatos.samm_datos.doc_documento_alquiler = New capadatos.samm_datos.doc_documento_alquiler(v_cnt_contrato.a_int_id_documento_alquiler, -1)
        With v_cnt_contrato


            v_lbl_valor = New Label()
            v_lbl_etiqueta = New Label()
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "cnt_contrato_contrato") + ": "
            ' Label renders Text as raw HTML, so only the contract name is HTML-encoded and the
            ' anchor markup around it stays live; the link carries the contract id.
            v_lbl_valor.Text = "<a style='color:inherit' href=../cnt/cnt_contrato.aspx?id=" & v_cnt_contrato.a_int_id & ">" & System.Web.HttpUtility.HtmlEncode(v_cnt_contrato.a_str_contrato) & "</a>"
            v_tbc_celda.Controls.Add(v_lbl_etiqueta)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            v_tbc_celda.Controls.Add(v_lbl_valor)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            v_lbl_valor = New Label()
            v_lbl_etiqueta = New Label()
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "ter_tercero_tercero_cliente") + ": "
            ' The client name comes from a fresh ter_tercero lookup on the contract's tercero id
            ' and is encoded for the same reason as the contract name.
            v_lbl_valor.Text = System.Web.HttpUtility.HtmlEncode(New capadatos.samm_datos.ter_tercero(v_cnt_contrato.a_int_id_tercero, -1).a_str_tercero)
            v_tbc_celda.Controls.Add(v_lbl_etiqueta)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            v_tbc_celda.Controls.Add(v_lbl_valor)

            ' Horizontal: close the first cell and start a second one for the remaining fields.
            If p_bln_horizontal Then
                v_tbr_fila.Controls.Add(v_tbc_celda)
                v_tbc_celda = New TableCell()
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                v_lbl_valor = New Label()
                v_lbl_etiqueta = New Label()
                v_lbl_valor.CssClass = "lbl_textoInformacion"
                v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "cnt_contrato_numero") + ": "
                v_lbl_valor.Text = System.Web.HttpUtility.HtmlEncode(v_cnt_contrato.a_str_numero)
                v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                v_tbc_celda.Controls.Add(v_lbl_valor)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

                v_lbl_valor = New Label()
                v_lbl_etiqueta = New Label()
                v_lbl_valor.CssClass = "lbl_textoInformacion"
                v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "cnt_contrato_fechainicio_ff") + ": "
                ' CStr renders the date in the current culture's format.
                v_lbl_valor.Text = CStr(v_cnt_contrato.a_dat_fechaInicio_ff)
                v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                v_tbc_celda.Controls.Add(v_lbl_valor)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

                v_lbl_valor = New Label()
                v_lbl_etiqueta = New Label()
                v_lbl_valor.CssClass = "lbl_textoInformacion"
                v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "cnt_contrato_fechafin_ff") + ": "
                v_lbl_valor.Text = CStr(v_cnt_contrato.a_dat_fechaFin_ff)
                v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                v_tbc_celda.Controls.Add(v_lbl_valor)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

                v_lbl_valor = New Label()
                v_lbl_etiqueta = New Label()
                v_lbl_valor.CssClass = "lbl_textoInformacion"
                v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                v_lbl_etiqueta.Text = f_str_textoRecurso("res_etiquetas_cnt", "numEquiposContrato") + ": "
                ' The equipment count comes from f_int_numEquiposContrato, given the contract id
                ' and the value that samm_web.web.f_str_empresaActual returns for
                ' "cnt_contratoEquipo".
                v_lbl_valor.Text = CStr(f_int_numEquiposContrato(v_cnt_contrato.a_int_id, samm_web.web.f_str_empresaActual("cnt_contratoEquipo")))
                v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                v_tbc_celda.Controls.Add(v_lbl_valor)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                ' Only contracts with a positive rental document id get the rental link. It shows
                ' the encoded prefix, a hyphen and the document number, e.g. prefix AL and number
                ' 42 give AL-42.
                If .a_int_id_documento_alquiler > 0 Then
                    v_lbl_valor = New Label()
                    v_lbl_etiqueta = New Label()
                    v_lbl_valor.CssClass = "lbl_textoInformacion"
                    v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                    v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "doc_documento_alquiler_alquiler") + ": "
                    v_lbl_valor.Text = "<a style='color:inherit' href=../doc/doc_documento_alquiler.aspx?id=" & v_doc_alq.a_int_id & ">" & System.Web.HttpUtility.HtmlEncode(v_doc_alq.a_str_prefijo) & "-" & CStr(v_doc_alq.a_int_documento_numero) & "</a>"
                    v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                    v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                    v_tbc_celda.Controls.Add(v_lbl_valor)

                End If


            Else
                ' Vertical layout: everything continues in the first cell, with a line break
                ' between each label and its value.
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                v_lbl_valor = New Label()
                v_lbl_etiqueta = New Label()
                v_lbl_valor.CssClass = "lbl_textoInformacion"
                v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "cnt_contrato_numero") + ": "
                v_lbl_valor.Text = System.Web.HttpUtility.HtmlEncode(v_cnt_contrato.a_str_numero)
                v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                v_tbc_celda.Controls.Add(v_lbl_valor)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

                v_lbl_valor = New Label()
                v_lbl_etiqueta = New Label()
                v_lbl_valor.CssClass = "lbl_textoInformacion"
                v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "cnt_contrato_fechainicio_ff") + ": "
                v_lbl_valor.Text = CStr(v_cnt_contrato.a_dat_fechaInicio_ff)
                v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                v_tbc_celda.Controls.Add(v_lbl_valor)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

                v_lbl_valor = New Label()
                v_lbl_etiqueta = New Label()
                v_lbl_valor.CssClass = "lbl_textoInformacion"
                v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "cnt_contrato_fechafin_ff") + ": "
                v_lbl_valor.Text = CStr(v_cnt_contrato.a_dat_fechaFin_ff)
                v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                v_tbc_celda.Controls.Add(v_lbl_valor)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

                v_lbl_valor = New Label()
                v_lbl_etiqueta = New Label()
                v_lbl_valor.CssClass = "lbl_textoInformacion"
                v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                v_lbl_etiqueta.Text = f_str_textoRecurso("res_etiquetas_cnt", "numEquiposContrato") + ": "
                v_lbl_valor.Text = CStr(f_int_numEquiposContrato(v_cnt_contrato.a_int_id, samm_web.web.f_str_empresaActual("cnt_contratoEquipo")))
                v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                v_tbc_celda.Controls.Add(v_lbl_valor)
                v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                If .a_int_id_documento_alquiler > 0 Then
                    v_lbl_valor = New Label()
                    v_lbl_etiqueta = New Label()
                    v_lbl_valor.CssClass = "lbl_textoInformacion"
                    v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                    v_lbl_etiqueta.Text = f_str_textoRecurso("res_metadata", "doc_documento_alquiler_alquiler") + ": "
                    v_lbl_valor.Text = "<a style='color:inherit' href=../doc/doc_documento_alquiler.aspx?id=" & v_doc_alq.a_int_id & ">" & System.Web.HttpUtility.HtmlEncode(v_doc_alq.a_str_prefijo) & "-" & CStr(v_doc_alq.a_int_documento_numero) & "</a>"
                    v_tbc_celda.Controls.Add(v_lbl_etiqueta)
                    v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                    v_tbc_celda.Controls.Add(v_lbl_valor)
                    v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                End If
            End If
        End With

        v_cnt_contrato = Nothing

        ' Adds the last cell in use after all fields are in place: the second cell in horizontal
        ' mode, the only one otherwise.
        v_tbr_fila.Controls.Add(v_tbc_celda)
        v_tbl_tabla.Controls.Add(v_tbr_fila)
        Return v_tbl_tabla
    End Function
End Class
