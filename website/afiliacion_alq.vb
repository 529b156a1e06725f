' Keeps the same session-backed list of equipment ids as afiliacion and uses the same session
' keys, so both classes read and change one shared selection within a session. Its
' f_tbl_Informacion summarises a rental document instead of a contract. It loads the document for
' the current user and its client, takes most label texts from the compiled global resources
' through ResourceManager, and lays them out in one or two cells.
Imports samm_logica
Imports capadatos
Imports samm_web
Imports System.Web.HttpContext
Imports System.Web.UI.WebControls
Imports System.Resources
Imports System.Reflection

Public Class afiliacion_alq
    Private m_intV_equiposAfiliados As ArrayList
    Private m_int_idContratoDetallevisita As Integer
    Public Property a_int_idTempario() As Integer
        Get
            Return CType(Current.Session("samm_temparioContrato"), Integer)
        End Get
        Set(ByVal value As Integer)
            Current.Session("samm_temparioContrato") = value
        End Set
    End Property

    Public Sub New(ByVal p_int_idContratoDetalleVisita As Integer)
        m_int_idContratoDetallevisita = p_int_idContratoDetalleVisita
        ' Reuses the list found under "samm_equiposAfiliacion", which afiliacion also writes,
        ' otherwise starts empty; the list is stored back either way.
        If Current.Session("samm_equiposAfiliacion") Is Nothing Then
            m_intV_equiposAfiliados = New ArrayList()
        Else
            m_intV_equiposAfiliados = CType(Current.Session("samm_equiposAfiliacion"), ArrayList)
        End If
        Current.Session("samm_equiposAfiliacion") = m_intV_equiposAfiliados
    End Sub

    Public Sub s_agregarEquipo(ByVal p_int_idEquipo As Integer)
        ' Duplicate ids are ignored by value, so the list holds each id at most once and the
        ' session is rewritten only on a real change.
        If Not m_intV_equiposAfiliados.Contains(p_int_idEquipo) Then
            m_intV_equiposAfiliados.Add(p_int_idEquipo)
            Current.Session("samm_equiposAfiliacion") = m_intV_equiposAfiliados
        End If
    End Sub

    Public Sub s_quitarEquipo(ByVal p_int_idEquipo As Integer)
        ' Removing an id that is not in the list does nothing.
        If m_intV_equiposAfiliados.Contains(p_int_idEquipo) Then
            m_intV_equiposAfiliados.Remove(p_int_idEquipo)
            Current.Session("samm_equiposAfiliacion") = m_intV_equiposAfiliados
        End If
    End Sub

    Public Function f_int_numequipos() As Integer
        Return m_intV_equiposAfiliados.Count
    End Function

    Public Function f_intV_getEquipos() As Integer()
        ' Copies the ids in insertion order; an empty list gives a zero-length array.
        Return CType(m_intV_equiposAfiliados.ToArray(GetType(Integer)), Integer())
    End Function

    Public Function f_strV_getEquipos() As String()
        Dim v_arl_salida As New ArrayList()
        ' Converts each id with Integer.ToString and keeps the order, e.g. {8, 12} gives {"8",
        ' "12"}.
        For Each v_int_Equipo As Integer In m_intV_equiposAfiliados
            v_arl_salida.Add(v_int_Equipo.ToString)
        Next
        Return CType(v_arl_salida.ToArray(GetType(String)), String())
    End Function

    ''' <summary>
    ''' Clears both session entries used by this class. This instance's field keeps the old list, so
    ''' a later change through it stores that list again.
    ''' </summary>
    Public Sub s_terminar()
        Current.Session("samm_equiposAfiliacion") = Nothing
        a_int_idTempario = 0
    End Sub

    ''' <summary>
    ''' Builds a one-row table for rental document p_int_idalquiler. Horizontal mode puts the
    ''' document link and client in the first cell, and the number, start date, end date and
    ''' equipment count in a second. Vertical mode stacks document, client, number, start date and
    ''' count in one cell, shows no end date, and puts a line break between each label and value.
    ''' </summary>
    Public Shared Function f_tbl_Informacion(ByVal p_int_idalquiler As Integer, ByVal p_bln_horizontal As Boolean) As Table
        Dim v_tbl_tabla As New Table()
        Dim v_tbr_fila As New TableRow()
        Dim v_tbc_celda As New TableCell()
        ' Both managers read the compiled App_GlobalResources assembly by base name; GetString
        ' uses the current UI culture and returns Nothing for a missing key.
        Dim v_rsm_res As ResourceManager = New ResourceManager("Resources.res_metadata", [Assembly].Load("App_GlobalResources"))
        Dim v_rsm_cnt As ResourceManager = New ResourceManager("Resources.res_etiquetas_cnt", [Assembly].Load("App_GlobalResources"))
        ' The document is loaded with the current user's id; its id, client and dates feed every
        ' field below.
        Dim v_doc_alquiler As capadatos.samm_datos.doc_documento_alquiler = New capadatos.samm_datos.doc_documento_alquiler(p_int_idalquiler, website.samm_web.web.f_int_usuarioActual)
        v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        Dim v_lbl_valor As Label
        Dim v_lbl_etiqueta As Label
        v_lbl_valor = New Label()
        v_lbl_etiqueta = New Label()
        v_lbl_valor.CssClass = "lbl_textoInformacion"
        v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        ' This first label comes through samm_web.web.f_str_textoDesdeArchivoRecurso rather than
        ' through the managers created above.
        v_lbl_etiqueta.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_alquiler") + ": "
        ' Label emits Text unencoded, so only the document name is HTML-encoded. The browser
        ' collapses the leading spaces to one, and the href value is single-quoted.
        v_lbl_valor.Text = "   <a style='color:Chocolate' href='../doc/doc_documento_alquiler.aspx?id=" & v_doc_alquiler.a_int_id & "'>" & System.Web.HttpUtility.HtmlEncode(v_doc_alquiler.a_str_documento_alquiler) & "</a>"
        v_tbc_celda.Controls.Add(v_lbl_etiqueta)
        v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        v_tbc_celda.Controls.Add(v_lbl_valor)
        v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

        v_lbl_valor = New Label()
        v_lbl_etiqueta = New Label()
        v_lbl_valor.CssClass = "lbl_textoInformacion"
        v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        v_lbl_etiqueta.Text = v_rsm_res.GetString("ter_tercero_tercero_cliente") + ": "
        ' The client name is looked up from the document's a_int_id_tercero_cliente and encoded
        ' before display.
        v_lbl_valor.Text = System.Web.HttpUtility.HtmlEncode(New capadatos.samm_datos.ter_tercero(v_doc_alquiler.a_int_id_tercero_cliente, -1).a_str_tercero)
        v_tbc_celda.Controls.Add(v_lbl_etiqueta)
        v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
        v_tbc_celda.Controls.Add(v_lbl_valor)

        ' Horizontal: close the first cell and open a second one, with each label and its value
        ' side by side.
        If p_bln_horizontal Then
            v_tbr_fila.Controls.Add(v_tbc_celda)
            v_tbc_celda = New TableCell()
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            v_lbl_valor = New Label()
            v_lbl_etiqueta = New Label()
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = v_rsm_res.GetString("cnt_contrato_numero") + ": "
            ' The number is shown as plain digits via CStr and needs no encoding, since it is an
            ' Integer.
            v_lbl_valor.Text = CStr(v_doc_alquiler.a_int_documento_numero)
            v_tbc_celda.Controls.Add(v_lbl_etiqueta)
            v_tbc_celda.Controls.Add(v_lbl_valor)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            v_lbl_valor = New Label()
            v_lbl_etiqueta = New Label()
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = v_rsm_res.GetString("cnt_contrato_fechainicio_ff") & ": "
            ' The start date is a_dat_fecha_fh and the end date is a_dat_fechaFin_ff, both
            ' rendered in the current culture's date format.
            v_lbl_valor.Text = CStr(v_doc_alquiler.a_dat_fecha_fh)
            v_tbc_celda.Controls.Add(v_lbl_etiqueta)
            v_tbc_celda.Controls.Add(v_lbl_valor)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            v_lbl_valor = New Label()
            v_lbl_etiqueta = New Label()
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = v_rsm_res.GetString("cnt_contrato_fechafin_ff") & ": "
            v_lbl_valor.Text = CStr(v_doc_alquiler.a_dat_fechaFin_ff)
            v_tbc_celda.Controls.Add(v_lbl_etiqueta)
            v_tbc_celda.Controls.Add(v_lbl_valor)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            v_lbl_valor = New Label()
            v_lbl_etiqueta = New Label()
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = v_rsm_cnt.GetString("numEquiposContrato") + ": "
            ' The count helper receives the rental document id here, together with the value
            ' samm_web.web.f_str_empresaActual returns for "cnt_contratoEquipo".
            v_lbl_valor.Text = CStr(f_int_numEquiposContrato(v_doc_alquiler.a_int_id, samm_web.web.f_str_empresaActual("cnt_contratoEquipo")))
            v_tbc_celda.Controls.Add(v_lbl_etiqueta)
            v_tbc_celda.Controls.Add(v_lbl_valor)
        Else
            ' Vertical: continue in the same cell, breaking the line between each label and its
            ' value.
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            v_lbl_valor = New Label()
            v_lbl_etiqueta = New Label()
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = v_rsm_res.GetString("cnt_contrato_numero") + ": "
            v_lbl_valor.Text = CStr(v_doc_alquiler.a_int_documento_numero)
            v_tbc_celda.Controls.Add(v_lbl_etiqueta)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            v_tbc_celda.Controls.Add(v_lbl_valor)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            v_lbl_valor = New Label()
            v_lbl_etiqueta = New Label()
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = v_rsm_res.GetString("cnt_contrato_fechainicio_ff") & ": "
            v_lbl_valor.Text = CStr(v_doc_alquiler.a_dat_fecha_fh)
            v_tbc_celda.Controls.Add(v_lbl_etiqueta)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            v_tbc_celda.Controls.Add(v_lbl_valor)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            v_lbl_valor = New Label()
            v_lbl_etiqueta = New Label()
            v_lbl_valor.CssClass = "lbl_textoInformacion"
            v_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            v_lbl_etiqueta.Text = v_rsm_cnt.GetString("numEquiposContrato") + ": "
            v_lbl_valor.Text = CStr(f_int_numEquiposContrato(v_doc_alquiler.a_int_id, samm_web.web.f_str_empresaActual("cnt_contratoEquipo")))
            v_tbc_celda.Controls.Add(v_lbl_etiqueta)
            v_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            v_tbc_celda.Controls.Add(v_lbl_valor)
        End If


        ' Adds whichever cell is current: the second in horizontal mode, the only one otherwise.
        v_tbr_fila.Controls.Add(v_tbc_celda)
        v_tbl_tabla.Controls.Add(v_tbr_fila)
        Return v_tbl_tabla
    End Function
End Class
