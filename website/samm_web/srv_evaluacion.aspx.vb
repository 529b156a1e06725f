' Serves a public evaluation page reached by a link carrying two encrypted query values, "d" for a
' document id and "e" for an evaluation id. Page_Init decrypts both, confirms the document is
' active and the evaluation has active questions, then binds the evaluationOT control and fills
' infPrincipal through s_llenarInformacion. s_llenarInformacion relies on f_tbl_Informacion, which
' loads the document's type-specific detail record to find its client, branch and equipment and
' lays them out as an HTML table. Any failed check shows a resource message and hides both
' controls instead.
Imports System.Web.UI
Imports samcore
Imports samcore.Utilidades
Namespace samm_web
Partial Class srv_evaluacion
   Inherits System.Web.UI.Page

   ''' <summary>
   ''' Keeps the decrypted document id in ViewState so later code reads the same id. Before anything
   ''' is stored, the entry is Nothing and CInt turns it into 0.
   ''' </summary>
   Public Property a_int_idRegistroSeleccionado As Integer
      Get
         Return CInt(ViewState("a_int_idRegistroSeleccionado"))
      End Get
      Set(ByVal value As Integer)
         ViewState("a_int_idRegistroSeleccionado") = value
      End Set
   End Property

   ''' <summary>
   ''' These fields are per-request copies of the raw "d" and "e" query values and their decrypted
   ''' text, filled in Page_Init.
   ''' </summary>
   Private m_str_textoEncriptadoOT As String
   Private m_str_textoDesencriptadoOT As String
   Private m_str_textoEncriptadoEval As String
   Private m_str_textoDesencriptadoEval As String

   ''' <summary>
   ''' Obtained from the factory when the page object is built; Page_Init asks the factory again if
   ''' it came back as Nothing.
   ''' </summary>
   Private t_obj_criptografia As ICriptografia = FabricaCriptografia.f_obj_obtenerCriptografia()

   ''' <summary>
   ''' Runs on every request, postbacks included, so the query parameters are re-validated each time
   ''' before anything is shown.
   ''' </summary>
   Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
      Dim dtt_registro As DataTable
      Dim dtt_preguntas As DataTable
      If t_obj_criptografia Is Nothing Then
         t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia()
      End If

      m_str_textoEncriptadoOT = Request.QueryString("d")
      m_str_textoEncriptadoEval = Request.QueryString("e")

      Dim int_idOT, int_idEval As Integer
      ' Both texts must decrypt without throwing, and each decrypted text must parse as an
      ' Integer; the parsed OT value becomes the selected document id. Because the first operator
      ' is And rather than AndAlso, both validation calls run even when the first one fails.
      If s_validarEncriptado(m_str_textoEncriptadoOT) And s_validarEncriptado(m_str_textoEncriptadoEval) AndAlso Integer.TryParse(t_obj_criptografia.f_str_decriptar(m_str_textoEncriptadoOT, ""), int_idOT) AndAlso Integer.TryParse(t_obj_criptografia.f_str_decriptar(m_str_textoEncriptadoEval, ""), int_idEval) Then
         ' Decrypts again to keep the plain text; the evaluation text is kept as a string because
         ' it goes into a filter and a "0" comparison.
         m_str_textoDesencriptadoOT = t_obj_criptografia.f_str_decriptar(m_str_textoEncriptadoOT, "")
         a_int_idRegistroSeleccionado = int_idOT

         m_str_textoDesencriptadoEval = t_obj_criptografia.f_str_decriptar(m_str_textoEncriptadoEval, "")
         ' The document filter uses the integer id stored just above. The question filter uses the
         ' evaluation text, which already parsed as an integer. Both lookups are scoped by
         ' f_str_empresaActual for their table.
         dtt_registro = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("active=1 and id=" & a_int_idRegistroSeleccionado, "", "id", f_str_empresaActual("doc_documento"))
         dtt_preguntas = capadatos.samm_datos.doc_pregunta.f_dttdoc_preguntas("activa=1 and id_evaluacion=" & m_str_textoDesencriptadoEval, "", "id", f_str_empresaActual("doc_pregunta"))

         ' Proceeds only when the document row exists and the evaluation either has active
         ' questions or is exactly "0". For example, "e" decrypting to "0" with no question rows
         ' still passes, while "12" with no questions shows errorParametros.
         If dtt_registro.Rows.Count > 0 And (dtt_preguntas.Rows.Count > 0 Or m_str_textoDesencriptadoEval = "0") Then
            ' Binding and filling happen only on the first request; on postback the controls keep
            ' their state and only the checks above re-run.
            If Not IsPostBack Then
               evaluacionOT.a_int_encuestaUnica = 1
               evaluacionOT.a_int_ValorSeleccionado = CInt(m_str_textoDesencriptadoEval)
               evaluacionOT.s_enlazar(a_int_idRegistroSeleccionado)
               s_llenarInformacion()
            End If
         Else
            ' Parameters decrypted correctly but point to no usable document or evaluation.
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "errorParametros")
            evaluacionOT.Visible = False
            infPrincipal.Visible = False
         End If
      Else 'los parametros no son validos
         ' Reached when either value fails to decrypt or does not parse as an integer.
         lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "errorUrl")
         evaluacionOT.Visible = False
         infPrincipal.Visible = False
      End If
   End Sub

   ''' <summary>
   ''' Sets the table name and id on infPrincipal before calling s_eligeTabla, then replaces its
   ''' HTML with a plain-HTML render of the table from f_tbl_Informacion.
   ''' </summary>
   Public Sub s_llenarInformacion()
      infPrincipal.a_bool_esPublica = True
      infPrincipal.a_str_tabla = "doc_documento"
      infPrincipal.a_int_id = a_int_idRegistroSeleccionado
      infPrincipal.s_eligeTabla()
      infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
   End Sub

   ''' <summary>
   ''' Builds a one-row, two-cell table: the left cell holds document number, client and branch, and
   ''' the right cell holds equipment and date. Each value follows its resource label with a
   ''' non-breaking-space line break between them.
   ''' </summary>
   Function f_tbl_Informacion() As WebControls.Table 'retorna la tabla con la informacion en un webcontrol table para enviar al infPrincipal
      Dim tbl_ResultadoFinal As New WebControls.Table
      Dim tbr_fila As New WebControls.TableRow
      Dim tbc_columnaIzquierda As New WebControls.TableCell
      Dim tbc_columnaDerecha As New WebControls.TableCell

      Dim lbl_texto As WebControls.Label
      Dim lbl_etiqueta As WebControls.Label

      Dim mobj_documento As capadatos.samm_datos.doc_documento
      Dim mobj_sucursalCliente As capadatos.samm_datos.ter_sucursal = Nothing
      Dim mobj_equipo As capadatos.samm_datos.equ_equipo = Nothing
      Dim mobj_terceroCliente As capadatos.samm_datos.ter_tercero = Nothing

      mobj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, 1)
      ' Each type code loads its own detail record by the same document id, and the branch,
      ' equipment and client ids come from that record. Some branches pass -1 to a constructor
      ' instead. A code outside this list leaves all three objects as Nothing.
      If mobj_documento.a_int_id_tipodocumento = 1 Then
         Dim mobj_solicitud As New capadatos.samm_datos.doc_documento_solicitud(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(mobj_solicitud.a_int_id_sucursal, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(mobj_solicitud.a_int_id_equipo, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(mobj_solicitud.a_int_id_tercero_cliente, 1)
      ElseIf mobj_documento.a_int_id_tipodocumento = 2 Then
         Dim mobj_documento_ot As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(mobj_documento_ot.a_int_id_sucursal, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(mobj_documento_ot.a_int_id_equipo, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(mobj_documento_ot.a_int_id_tercero_cliente, 1)
      ElseIf mobj_documento.a_int_id_tipodocumento = 9 Then
         Dim mobj_documento_alquiler As New capadatos.samm_datos.doc_documento_alquiler(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(-1, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(-1, 1)
      ElseIf mobj_documento.a_int_id_tipodocumento = 4 Then
         Dim mobj_cotizacion As New capadatos.samm_datos.doc_documento_cotizacion(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(mobj_cotizacion.a_int_id_sucursal, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(mobj_cotizacion.a_int_id_equipo, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(mobj_cotizacion.a_int_id_tercero_cliente, 1)
      ElseIf mobj_documento.a_int_id_tipodocumento = 5 Then
         Dim mobj_entrada As New capadatos.samm_datos.doc_documento_entrada(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(mobj_entrada.a_int_id_sucursal, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(mobj_entrada.a_int_id_tercero_cliente, 1)
      ElseIf mobj_documento.a_int_id_tipodocumento = 0 Then
         Dim mobj_gasto As New capadatos.samm_datos.doc_documento_gasto(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(-1, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(mobj_gasto.a_int_id_tercero_cliente, 1)
      ElseIf mobj_documento.a_int_id_tipodocumento = 7 Then
         Dim mobj_ordenCompra As New capadatos.samm_datos.doc_documento_ordenCompra(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(mobj_ordenCompra.a_int_id_sucursal, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(mobj_ordenCompra.a_int_id_tercero_cliente, 1)
      ElseIf mobj_documento.a_int_id_tipodocumento = 3 Then
         Dim mobj_requisicion As New capadatos.samm_datos.doc_documento_requisicion(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(mobj_requisicion.a_int_id_sucursal, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(mobj_requisicion.a_int_id_tercero_cliente, 1)
      ElseIf mobj_documento.a_int_id_tipodocumento = 6 Then
         Dim mobj_salida As New capadatos.samm_datos.doc_documento_salida(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(mobj_salida.a_int_id_sucursal, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(mobj_salida.a_int_id_tercero_cliente, 1)
      ElseIf mobj_documento.a_int_id_tipodocumento = 8 Then
         Dim mobj_traslado As New capadatos.samm_datos.doc_documento_traslado(a_int_idRegistroSeleccionado, 1)
         mobj_sucursalCliente = New capadatos.samm_datos.ter_sucursal(-1, 1)
         mobj_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
         mobj_terceroCliente = New capadatos.samm_datos.ter_tercero(mobj_traslado.a_int_id_tercero_cliente, 1)
      End If

      lbl_texto = New WebControls.Label
      lbl_etiqueta = New WebControls.Label
      lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
      lbl_texto.CssClass = "lbl_textoInformacion"
      lbl_etiqueta.Text = Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_documento_documento")
      ' Joins prefix and number with " - ", so a prefix "P" and number 15 display as "P - 15".
      lbl_texto.Text = mobj_documento.a_str_prefijo & " - " & mobj_documento.a_int_documento_numero
      tbc_columnaIzquierda.Controls.Add(lbl_etiqueta)
      tbc_columnaIzquierda.Controls.Add(New LiteralControl("&nbsp&nbsp<br/>"))
      tbc_columnaIzquierda.Controls.Add(lbl_texto)

      lbl_texto = New WebControls.Label
      lbl_etiqueta = New WebControls.Label
      lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
      lbl_texto.CssClass = "lbl_textoInformacion"
      lbl_etiqueta.Text = Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_documento_id_tercero_cliente")
      ' If returns an empty string when the client name is Nothing; the other values are joined
      ' with &, which treats Nothing as empty.
      lbl_texto.Text = If(mobj_terceroCliente.a_str_tercero, "")
      tbc_columnaIzquierda.Controls.Add(New LiteralControl("&nbsp&nbsp<br/>"))
      tbc_columnaIzquierda.Controls.Add(lbl_etiqueta)
      tbc_columnaIzquierda.Controls.Add(New LiteralControl("&nbsp&nbsp<br/>"))
      tbc_columnaIzquierda.Controls.Add(lbl_texto)

      lbl_texto = New WebControls.Label
      lbl_etiqueta = New WebControls.Label
      lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
      lbl_texto.CssClass = "lbl_textoInformacion"
      lbl_etiqueta.Text = Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_documento_cotizacion_id_sucursal")
      ' Trailing spaces are appended to the branch, equipment and date values before display.
      lbl_texto.Text = mobj_sucursalCliente.a_str_sucursal & "        "
      tbc_columnaIzquierda.Controls.Add(New LiteralControl("&nbsp&nbsp<br/>"))
      tbc_columnaIzquierda.Controls.Add(lbl_etiqueta)
      tbc_columnaIzquierda.Controls.Add(New LiteralControl("&nbsp&nbsp<br/>"))
      tbc_columnaIzquierda.Controls.Add(lbl_texto)

      lbl_texto = New WebControls.Label
      lbl_etiqueta = New WebControls.Label
      lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
      lbl_texto.CssClass = "lbl_textoInformacion"
      lbl_etiqueta.Text = Aplicacion.f_str_textoRecurso("res_campoGrilla", "cnt_contratoequipo_id_equipo")
      lbl_texto.Text = mobj_equipo.a_str_equipo & "        "
      tbc_columnaDerecha.Controls.Add(lbl_etiqueta)
      tbc_columnaDerecha.Controls.Add(New LiteralControl("&nbsp&nbsp<br/>"))
      tbc_columnaDerecha.Controls.Add(lbl_texto)

      lbl_texto = New WebControls.Label
      lbl_etiqueta = New WebControls.Label
      lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
      lbl_texto.CssClass = "lbl_textoInformacion"
      lbl_etiqueta.Text = Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_documento_fecha_fh")
      lbl_texto.Text = mobj_documento.a_dat_fecha_fh & "        "
      tbc_columnaDerecha.Controls.Add(New LiteralControl("&nbsp&nbsp<br/>"))
      tbc_columnaDerecha.Controls.Add(lbl_etiqueta)
      tbc_columnaDerecha.Controls.Add(New LiteralControl("&nbsp&nbsp<br/>"))
      tbc_columnaDerecha.Controls.Add(lbl_texto)

      ' Cells are added left then right, which fixes their column order in the rendered HTML.
      tbr_fila.Controls.Add(tbc_columnaIzquierda)
      tbr_fila.Controls.Add(tbc_columnaDerecha)
      tbl_ResultadoFinal.Controls.Add(tbr_fila)

      Return tbl_ResultadoFinal

   End Function

   ''' <summary>
   ''' Returns True only when decryption does not throw; the decrypted text is discarded, so any
   ''' exception, including one from Nothing input, counts as invalid.
   ''' </summary>
   Function s_validarEncriptado(ByVal text As String) As Boolean
      Try
         t_obj_criptografia.f_str_decriptar(text, "")
      Catch ex As Exception
         Return False
      End Try
      Return True
   End Function
End Class
End Namespace
