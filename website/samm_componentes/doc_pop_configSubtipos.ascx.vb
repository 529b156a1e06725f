' Manages which other document subtypes (origins) are linked as reading sources to the subtype
' record being edited. s_establecerParametro stores the record id, takes its document type from
' the subtype, and binds a grid of active links joined with subtype and type data, with a checkbox
' per row. A search control adds a link when a value is picked, and the delete button runs
' f_EliminarGrilla over the checkboxes and then rebinds. f_guardarGrilla writes each row back as
' active or inactive according to its checkbox. The document type and record id carried between
' requests gate both adding and rebinding.
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports reportes
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_doc_pop_configSubtipos
   Inherits Componente
#Region "Propiedades"
   Public Property m_int_tipodocumento() As Integer
      Get
         Return (ViewState("m_int_tipodocumento"))
      End Get
      Set(ByVal value As Integer)
         ViewState("m_int_tipodocumento") = value
      End Set
   End Property
   ''' <summary>
   ''' Declared as Integer, so the label text assigned to it in the grid loops is converted to a
   ''' number, and it is later used as a subtype id in queries.
   ''' </summary>
   Public Property m_str_subtipoLectura() As Integer
      Get
         Return (ViewState("m_str_subtipoLectura"))
      End Get
      Set(ByVal value As Integer)
         ViewState("m_str_subtipoLectura") = value
      End Set
   End Property

   Public Property a_int_valorSeleccionado() As Integer
      Get
         Return (ViewState("a_int_valorSeleccionado"))
      End Get
      Set(ByVal value As Integer)
         ViewState("a_int_valorSeleccionado") = value
      End Set
   End Property
#End Region
#Region "Eventos"
   Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
      ' s_enlazarGrilla is called with no arguments here, so its p_int_idSubTipo guard is 0 and
      ' the call binds nothing.
      If m_int_tipodocumento > 0 Then
         s_enlazarGrilla()
      End If

      ' The search control is bound again on every load, including postbacks.
      Me.bus_subtipoLectura.s_enlazar()

   End Sub
#End Region
#Region "Métodos"
   Public Overrides Sub s_establecerParametro(ByVal p_str As String)
      MyBase.s_establecerParametro(p_str)
      inicializarControles()
      ' A value of 0 or below only resets the controls and leaves the grid unbound.
      If CInt(p_str) > 0 Then
         a_int_idRegistro = CInt(p_str)
         ' The subtype is loaded only to read its parent document type, which later lets the
         ' search handler add links.
         m_int_tipodocumento = New capadatos.samm_datos.doc_subtipoDocumento(a_int_idRegistro, -1).a_int_id_tipoDocumento
         s_enlazarGrilla(m_int_tipodocumento, CInt(p_str))
         If grv_Subtipos.Rows.Count > 0 Then
            With CType(grv_Subtipos.HeaderRow.FindControl("chb_habilitarT"), CheckBox)
               ' Header checkbox script, attached only when rows exist so HeaderRow is looked up
               ' on a populated grid.
               .Attributes("onclick") = "javascript:habilitarTodos(this,'" & grv_Subtipos.ClientID & "'," & grv_Subtipos.Rows.Count & ");"
            End With
         End If

      End If
   End Sub
   Public Sub inicializarControles()
      Me.lbl_tipoLectura.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_id_subtipodocumento")
      ' -1 clears the selection, so the seleccionar handler's "> 0" test fails until a new value
      ' is picked.
      Me.bus_subtipoLectura.ValorSeleccionado = -1
      lbl_mensaje.Visible = False
      lbl_mensaje.Text = ""
   End Sub

   Private Sub s_enlazarGrilla(Optional ByVal p_int_idTipo As Integer = 0, Optional ByVal p_int_idSubTipo As Integer = 0)
      ' The first test is implied by the second. The query below filters by a_int_idRegistro, not
      ' by the parameters, and p_int_idTipo is not read.
      If p_int_idSubTipo <> 0 And p_int_idSubTipo > 0 Then
         Dim dtt_subtipo As DataTable
         ' Only active links for the current record are returned, ordered by document type;
         ' id_lectura is the link row's own id.
         dtt_subtipo = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select [doc_subtipolectura].[subtipoLectura], [doc_subtipolectura].[subtipoLectura_codigo], [doc_subtipolectura].[id_subtipoDocumento], [doc_subtipolectura].[id_subtipoDocumento_origen], [doc_subtipolectura].[active], [doc_subtipodocumento].[subtipoDocumento], [doc_subtipodocumento].[subtipoDocumento_codigo], [doc_subtipodocumento].[prefijo], [doc_subtipodocumento].[consecutivo], [doc_subtipodocumento].[consecutivo], [doc_subtipodocumento].[id_tipoDocumento], [doc_subtipodocumento].[consecutivo], [doc_tipodocumento].[id], [doc_subtipoLectura].[id] as id_lectura, [doc_tipodocumento].[tipoDocumento], [doc_tipodocumento].[tipoDocumento_codigo] from [doc_subtipolectura] INNER JOIN  [doc_subtipodocumento] ON [doc_subtipolectura].[id_subtipoDocumento_origen] = [doc_subtipodocumento].id inner join [doc_tipodocumento] ON [doc_subtipodocumento].[id_tipoDocumento] = [doc_tipodocumento].id WHERE [doc_subtipolectura].[id_subtipoDocumento]=" & Me.a_int_idRegistro & " and [doc_subtipolectura].[active] = 1 order by [doc_subtipodocumento].[id_tipoDocumento]")
         grv_Subtipos.DataSource = dtt_subtipo
         grv_Subtipos.DataBind()
         'los que esten marcados para tipo del docuento
         Dim str_idsubtipos As String = ""
         ' Builds a comma list of origin ids; e.g. origins 5 and 9 give "5,9,". The query already
         ' keeps only active rows, so every row is added.
         For Each rowSubtipo As DataRow In dtt_subtipo.Rows
            If rowSubtipo("active") = True Then
               str_idsubtipos = str_idsubtipos & rowSubtipo("id_subtipoDocumento_origen") & ","
            End If
         Next
         'pintar cheque
         For Each rowSubtipo As GridViewRow In grv_Subtipos.Rows
            If str_idsubtipos <> Nothing And str_idsubtipos <> "" Then
               ' Splitting "5,9," gives "5", "9" and a trailing empty entry, which the check below
               ' skips.
               Dim spbtSepara() As String = str_idsubtipos.Split(",")
               For i As Integer = 0 To spbtSepara.Length - 1
                  Dim str_idprioridad As String = spbtSepara(i)
                  Dim int_idprioridad As Integer = CType(rowSubtipo.FindControl("lblIdSub"), Label).Text
                  If str_idprioridad <> "" Then
                     ' A row is checked when its lblIdSub value equals any listed id; e.g. a row
                     ' showing 9 matches the second entry.
                     If CInt(str_idprioridad) = int_idprioridad Then
                        CType(rowSubtipo.FindControl("chb_habilitar"), CheckBox).Checked = True
                     End If
                  End If
               Next
            End If
         Next
      End If
   End Sub
#End Region
#Region "Eventos"

   Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
      ' Closes the popup through the hosting page, which must be a FormularioASPX for the cast to
      ' succeed.
      CType(Me.Page, samm_web.FormularioASPX).popup.a_bol_visible = False
   End Sub

   ''' <summary>
   ''' For each row, writes the checkbox state back to the matching link record and returns an empty
   ''' string.
   ''' </summary>
   Public Function f_guardarGrilla() As String
      For Each rowSubtipo As GridViewRow In grv_Subtipos.Rows

         'name subtipo documento
         m_str_subtipoLectura = CType(rowSubtipo.FindControl("lbl_SubtipoLectura"), Label).Text

         'id subtipos origen
         Dim str_idsubtipos As String = ""
         ' Appending a comma and trimming it again leaves just this row's label text, which CInt
         ' later turns into the origin id.
         str_idsubtipos = str_idsubtipos & CType(rowSubtipo.FindControl("lblIdSub"), Label).Text & ","
         str_idsubtipos = str_idsubtipos.TrimEnd(",")

         Dim str_prefijoSubtipos As String = ""
         str_prefijoSubtipos = str_prefijoSubtipos & CType(rowSubtipo.FindControl("lbl_prefijo"), Label).Text & ","
         str_prefijoSubtipos = str_prefijoSubtipos.TrimEnd(",")

         ' Finds the link by the row's lbl_SubtipoLectura value and origin id; the last match is
         ' used, and at least one must exist or the index lookup fails.
         Dim dtt_tpyperioridad As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select id from doc_subtipoLectura where id_subtipoDocumento=" & m_str_subtipoLectura & " and id_subtipoDocumento_origen=" & CInt(str_idsubtipos))
         Dim int_idsubtipolectura As Integer = dtt_tpyperioridad.Rows(dtt_tpyperioridad.Rows.Count - 1).Item("id")
         Dim obj_subtipoLectura As New capadatos.samm_datos.doc_subtipoLectura(int_idsubtipolectura, web.f_int_usuarioActual)
         Dim id_subtipos As Integer = CInt(str_idsubtipos)
         ' Checked rows are saved as active with the prefix as their text; unchecked rows are
         ' saved inactive and keep their text.
         If CType(rowSubtipo.FindControl("chb_habilitar"), CheckBox).Checked = True Then
            obj_subtipoLectura.a_int_id_subtipoDocumento = m_str_subtipoLectura
            obj_subtipoLectura.a_int_id_subtipoDocumento_origen = id_subtipos
            obj_subtipoLectura.a_str_subtipoLectura = str_prefijoSubtipos
            obj_subtipoLectura.a_bol_active = True
            ' Each row is saved with f_strActualizar and then f_strActivar, so the active flag is
            ' written on both branches.
            obj_subtipoLectura.f_strActualizar()
            obj_subtipoLectura.f_strActivar()
         Else
            'eliminar

            obj_subtipoLectura.a_int_id_subtipoDocumento = m_str_subtipoLectura
            obj_subtipoLectura.a_int_id_subtipoDocumento_origen = id_subtipos
            obj_subtipoLectura.a_bol_active = False
            obj_subtipoLectura.f_strActualizar()
            obj_subtipoLectura.f_strActivar()
         End If
      Next
      Return ""
   End Function

   ''' <summary>
   ''' Inverts f_guardarGrilla: checked rows are deactivated and unchecked rows are set active
   ''' again. The link is loaded directly from the row's lblId instead of by query.
   ''' </summary>
   Public Function f_EliminarGrilla() As String
      For Each rowSubtipo As GridViewRow In grv_Subtipos.Rows

         'name subtipo documento
         m_str_subtipoLectura = CType(rowSubtipo.FindControl("lbl_SubtipoLectura"), Label).Text

         'id subtipos origen
         Dim str_idsubtipos As String = ""
         str_idsubtipos = str_idsubtipos & CType(rowSubtipo.FindControl("lblIdSub"), Label).Text & ","
         str_idsubtipos = str_idsubtipos.TrimEnd(",")

         Dim str_prefijoSubtipos As String = ""
         str_prefijoSubtipos = str_prefijoSubtipos & CType(rowSubtipo.FindControl("lbl_prefijo"), Label).Text & ","
         str_prefijoSubtipos = str_prefijoSubtipos.TrimEnd(",")

         Dim id_registroLectura As Integer = CType(rowSubtipo.FindControl("lblId"), Label).Text
         Dim obj_subtipoLectura As New capadatos.samm_datos.doc_subtipoLectura(id_registroLectura, web.f_int_usuarioActual)
         Dim id_subtipos As Integer = CInt(str_idsubtipos)
         If CType(rowSubtipo.FindControl("chb_habilitar"), CheckBox).Checked = True Then
            'eliminar subtipo
            obj_subtipoLectura.a_int_id_subtipoDocumento = m_str_subtipoLectura
            obj_subtipoLectura.a_int_id_subtipoDocumento_origen = id_subtipos
            obj_subtipoLectura.a_str_subtipoLectura = str_prefijoSubtipos
            ' Deactivating keeps the link row in the table; it simply drops out of the grid's
            ' active-only query on rebind.
            obj_subtipoLectura.a_bol_active = False
            obj_subtipoLectura.f_strActualizar()
            obj_subtipoLectura.f_strActivar()
         Else
            obj_subtipoLectura.a_int_id_subtipoDocumento = m_str_subtipoLectura
            obj_subtipoLectura.a_int_id_subtipoDocumento = m_str_subtipoLectura
            obj_subtipoLectura.a_int_id_subtipoDocumento_origen = id_subtipos
            ' An unchecked row is set back to active, so it stays in the grid after the rebind.
            obj_subtipoLectura.a_bol_active = True
            obj_subtipoLectura.f_strActualizar()
            obj_subtipoLectura.f_strActivar()
         End If
      Next
      Return ""
   End Function

   Protected Sub bus_subtipoLectura_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoLectura.seleccionar
      ' A link is added only once a document type is known and a real value is picked in the
      ' search.
      If m_int_tipodocumento > 0 And bus_subtipoLectura.ValorSeleccionado > 0 Then
         Dim str_error As String = ""
         Dim obj_subtipoLectura As New capadatos.samm_datos.doc_subtipoLectura(web.f_str_empresaActual)
         obj_subtipoLectura.a_int_id_subtipoDocumento = Me.a_int_idRegistro
         obj_subtipoLectura.a_int_id_subtipoDocumento_origen = bus_subtipoLectura.ValorSeleccionado
         obj_subtipoLectura.a_bol_active = True
         ' The insert returns an error text; a non-empty result is shown, and the handler stops
         ' before the reset and rebind.
         str_error = obj_subtipoLectura.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

         If str_error <> "" Then
            lbl_mensaje.Text = str_error
            lbl_mensaje.Visible = True
            Exit Sub
         End If

         ' Resetting clears the search selection and the message, and rebinding shows the new link
         ' as a checked row.
         inicializarControles()
         s_enlazarGrilla(m_int_tipodocumento, Me.a_int_idRegistro)
      End If
   End Sub

   Protected Sub btnEliminar_Click(sender As Object, e As ImageClickEventArgs) Handles btnEliminar.Click
      Dim str_error As String = f_EliminarGrilla()
      ' On an empty result the controls are reset and the grid rebinds; otherwise the message text
      ' is set, and its visibility is not changed here.
      If str_error = "" Then
         inicializarControles()
         s_enlazarGrilla(m_int_tipodocumento, Me.a_int_idRegistro)
      Else
         lbl_mensaje.Text = str_error
      End If
   End Sub
#End Region
End Class
End Namespace
