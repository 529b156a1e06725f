' Lists every priority of the document type that owns one document subtype, with a checkbox per
' row showing whether that priority is actively linked to the subtype. s_establecerParametro takes
' the subtype id, keeps it in ViewState and binds the grid. bti_aceptar_Click writes each row's
' checkbox back as a priority-subtype link and then rebinds through s_enlazarGrilla, which repeats
' the binding steps of s_establecerParametro. Both the save and the rebind read the subtype id
' from ViewState, so s_establecerParametro has to run on an earlier request before the accept
' button can work.
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports reportes
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_configPrioridadSubtipos
  Inherits Componente
#Region "Propiedades"
  ''' <summary>
  ''' Kept in ViewState so it survives postbacks; before it is set, the Nothing read back converts
  ''' to 0.
  ''' </summary>
  Public Property m_int_Subtipodocumento() As Integer
    Get
      Return (ViewState("m_int_Subtipodocumento"))
    End Get
    Set(ByVal value As Integer)
      ViewState("m_int_Subtipodocumento") = value
    End Set
  End Property
#End Region
  Public Overrides Sub s_establecerParametro(ByVal p_str As String)

    ' The parsed Int64 is narrowed into the Integer property, so text that is not numeric or is
    ' out of range throws here.
    m_int_Subtipodocumento = Convert.ToInt64(p_str)

    Dim tip_objStipoprioridad As New capadatos.samm_datos.doc_subtipoDocumento(m_int_Subtipodocumento, web.f_str_empresaActual)
    ' Filters on the subtype's parent document type, not on the subtype, so each priority of that
    ' type gets a row whether or not it is linked yet.
    Dim dtt_Prioridad As DataTable = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento = " & tip_objStipoprioridad.a_int_id_tipoDocumento, , , web.f_str_empresaActual)
    grv_Subtipos.DataSource = dtt_Prioridad
    grv_Subtipos.DataBind()
    ' Guarded by the row count so the header checkbox is only looked up once data rows are bound;
    ' the script gets the grid's client id and row count.
    If grv_Subtipos.Rows.Count > 0 Then
      With CType(grv_Subtipos.HeaderRow.FindControl("chb_habilitarT"), CheckBox)
        .Attributes("onclick") = "javascript:habilitarTodosFuncionalidad(this,'" & grv_Subtipos.ClientID & "'," & grv_Subtipos.Rows.Count & ");"
      End With
    End If

    'los que esten marcados para tipo del docuento
    For Each rowSubtipo As GridViewRow In grv_Subtipos.Rows
      ' The label text is converted implicitly, so each bound row must carry a numeric priority
      ' id.
      Dim int_idprioridad As Integer = CType(rowSubtipo.FindControl("lblId"), Label).Text

      ' Nothing for an Integer is 0, so both tests reject the same case: only rows with id 0 are
      ' skipped.
      If int_idprioridad <> 0 And int_idprioridad <> Nothing Then
        Dim dtt_filaPriSub As DataTable = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_prioridadDocumento =" & int_idprioridad & " and id_subtipoDocumento = " & Me.m_int_Subtipodocumento, , , web.f_str_empresaActual)
        If dtt_filaPriSub.Rows.Count > 0 Then
          ' Uses the first link row found; the checkbox is only ever set to checked here, never
          ' cleared.
          Dim objpribSubt As New capadatos.samm_datos.doc_prioridadSubtipoDocumento(CInt(dtt_filaPriSub.Rows(0).Item("id")), web.f_str_empresaActual)
          If objpribSubt.a_bol_active Then
            CType(rowSubtipo.FindControl("chb_habilitar"), CheckBox).Checked = True
          End If
        End If
      End If
    Next

  End Sub

  Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click

    For Each rowSubtipo As GridViewRow In grv_Subtipos.Rows
      Dim int_idprioridad As Integer = CType(rowSubtipo.FindControl("lblId"), Label).Text
      If int_idprioridad <> 0 And int_idprioridad <> Nothing Then

        Dim dtt_prisubtipo As DataTable = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_prioridadDocumento =" & int_idprioridad & " and id_subtipoDocumento =" & Me.m_int_Subtipodocumento, , , web.f_str_empresaActual)

        ' No link exists yet for this priority and subtype, so one is created.
        If dtt_prisubtipo.Rows.Count = 0 Then
          Dim obj_prioSubtipoDocumento As New capadatos.samm_datos.doc_prioridadSubtipoDocumento(web.f_str_empresaActual)

          obj_prioSubtipoDocumento.a_int_id_subtipoDocumento = m_int_Subtipodocumento
          obj_prioSubtipoDocumento.a_int_id_prioridadDocumento = int_idprioridad
          ' The record is inserted first, and the checkbox state is set afterwards and written
          ' through f_strActivar.
          obj_prioSubtipoDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
          obj_prioSubtipoDocumento.a_bol_active = CType(rowSubtipo.FindControl("chb_habilitar"), CheckBox).Checked
          obj_prioSubtipoDocumento.f_strActivar(Nothing)

        Else
          ' An existing link is kept and only its active flag changes, so unchecking a row
          ' deactivates the link rather than removing it.
          Dim obj_prioSubtipoDocumento As New capadatos.samm_datos.doc_prioridadSubtipoDocumento(CInt(dtt_prisubtipo.Rows(0).Item("id")), web.f_str_empresaActual)
          obj_prioSubtipoDocumento.a_bol_active = CType(rowSubtipo.FindControl("chb_habilitar"), CheckBox).Checked
          obj_prioSubtipoDocumento.f_strActivar(Nothing)
        End If
      End If
    Next
    ' Rebinding reloads the checkboxes from the stored links, so the grid shows what was actually
    ' saved.
    s_enlazarGrilla()

  End Sub

  ''' <summary>
  ''' Same binding and checkbox marking as s_establecerParametro, driven by the subtype id already
  ''' in ViewState.
  ''' </summary>
  Private Sub s_enlazarGrilla()
    grv_Subtipos.DataSource = Nothing
    Dim tip_objStipoprioridad As New capadatos.samm_datos.doc_subtipoDocumento(m_int_Subtipodocumento, web.f_str_empresaActual)
    Dim dtt_Prioridad As DataTable = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento = " & tip_objStipoprioridad.a_int_id_tipoDocumento, , , web.f_str_empresaActual)
    grv_Subtipos.DataSource = dtt_Prioridad
    grv_Subtipos.DataBind()
    If grv_Subtipos.Rows.Count > 0 Then
      With CType(grv_Subtipos.HeaderRow.FindControl("chb_habilitarT"), CheckBox)
        .Attributes("onclick") = "javascript:habilitarTodosFuncionalidad(this,'" & grv_Subtipos.ClientID & "'," & grv_Subtipos.Rows.Count & ");"
      End With
    End If

    'los que esten marcados para tipo del docuento
    For Each rowSubtipo As GridViewRow In grv_Subtipos.Rows
      Dim int_idprioridad As Integer = CType(rowSubtipo.FindControl("lblId"), Label).Text

      If int_idprioridad <> 0 And int_idprioridad <> Nothing Then
        Dim dtt_filaPriSub As DataTable = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_prioridadDocumento =" & int_idprioridad & " and id_subtipoDocumento = " & Me.m_int_Subtipodocumento, , , web.f_str_empresaActual)
        If dtt_filaPriSub.Rows.Count > 0 Then
          Dim objpribSubt As New capadatos.samm_datos.doc_prioridadSubtipoDocumento(CInt(dtt_filaPriSub.Rows(0).Item("id")), web.f_str_empresaActual)
          If objpribSubt.a_bol_active Then
            CType(rowSubtipo.FindControl("chb_habilitar"), CheckBox).Checked = True
          End If
        End If
      End If
    Next
  End Sub
End Class
End Namespace
