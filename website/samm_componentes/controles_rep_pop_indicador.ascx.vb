' Popup control that edits, creates or deactivates a single report indicator (rep_indicador). It
' is driven by a pipe-delimited parameter: field 0 selects edit mode ("n") or delete-confirmation
' mode, field 1 is the indicator id (0 for a new one) and field 2 is the owning report id.
' s_establecerParametro resets the controls and then either fills them from the record or hides
' them for deletion. The save button calls s_guardar or s_eliminar according to the same mode, and
' on an empty result message each one raises OnAceptar on the base class.
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web.HttpContext
Imports website.samm_web

Namespace samm_componentes
    Partial Public Class controles_rep_pop_indicador
        Inherits Componente
        ''' <summary>
        ''' Kept in ViewState so Page_Load can tell whether this control instance has already been
        ''' set up on a postback.
        ''' </summary>
        Public Property a_str_parametro As String
            Get
                Return ViewState("a_str_parametro")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_parametro") = value
            End Set
        End Property
        ''' <summary>
        ''' The parameter is also copied to a_obj_pop, where bti_guardar_Click and s_guardar later
        ''' re-read the mode and the report id.
        ''' </summary>
        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            a_obj_pop.a_str_parametro = p_str
            s_inicializarControles()
            ' For "n|0|15", the record id is 0 (a new indicator) and the mode is edit; any mode
            ' other than "n" shows the delete confirmation.
            a_int_idRegistro = CInt(p_str.Split("|")(1))
            a_str_parametro = p_str
            If p_str.Split("|")(0) = "n" Then
                s_enlazarCampos(p_str)
            Else
                s_enlazarEliminar()
            End If
        End Sub
        Private Sub s_guardar()
            Me.lbl_mensaje.Text = ""
            Dim l_obj_rep As rep_indicador = Nothing
            ' Id 0 creates a new indicator for the current user; any other id loads the existing
            ' one.
            If Me.a_int_idRegistro = 0 Then
                l_obj_rep = New rep_indicador(web.f_int_usuarioActual())
            Else
                l_obj_rep = New rep_indicador(a_int_idRegistro, web.f_int_usuarioActual())
            End If
            With l_obj_rep
                .a_str_indicador = txt_indicador.Text
                .a_str_indicador_codigo = txt_indicadorcodigo.Text
                .a_str_titulo = Txt_titulo.Text
                .a_str_descripcion = txt_descripcion.Text
                .a_str_cabecera = Txt_cabecera.Text
                ' The owning report comes from field 2 of the parameter, so a parameter with only
                ' two fields fails here.
                .a_int_id_reporte = CInt(a_obj_pop.a_str_parametro.Split("|")(2))

                If a_int_idRegistro = 0 Then
                    Me.lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
                Else
                    Me.lbl_mensaje.Text = .f_strActualizar(Nothing)
                End If
            End With
            ' An empty message is treated as success; any text returned by the data layer stays
            ' visible and suppresses the event.
            If Me.lbl_mensaje.Text = "" Then
                MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("campoReporte", "aceptarConfirmar"))
            End If
        End Sub
        Private Sub s_eliminar()
            Me.lbl_mensaje.Text = ""
            Dim l_obj_rep As New rep_indicador(a_int_idRegistro, web.f_int_usuarioActual())
            With l_obj_rep
                ' Deletion only clears the active flag and saves it through f_strActivar, using
                ' the same empty-message convention as saving.
                .a_bol_active = False

                Me.lbl_mensaje.Text = .f_strActivar(Nothing)
            End With
            If Me.lbl_mensaje.Text = "" Then
                MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("campoReporte", "eliminar"))
            End If
        End Sub
        Private Sub s_enlazarEliminar()
            Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion")
            lbl_descripcion.Visible = False
            lbl_indicadorcodigo.Visible = False
            lbl_indicador.Visible = False
            txt_indicador.Visible = False
            txt_indicadorcodigo.Visible = False
            txt_descripcion.Visible = False
            Txt_titulo.Visible = False
            Lbl_titulo.Visible = False
            Txt_cabecera.Visible = False
            Lbl_cabecera.Visible = False
            ' Validators are skipped in delete mode because the hidden inputs are not filled in.
            bti_guardar.CausesValidation = False

        End Sub
        Private Sub s_enlazarCampos(ByVal p_str As String)
            Dim l_obj As New rep_indicador(CInt(p_str.Split("|")(1)), -1)
            With l_obj
                txt_indicador.Text = .a_str_indicador
                txt_indicadorcodigo.Text = .a_str_indicador_codigo
                txt_descripcion.Text = .a_str_descripcion
                Txt_titulo.Text = .a_str_titulo
                Txt_cabecera.Text = .a_str_cabecera

            End With
        End Sub
        Private Sub s_inicializarControles()
            ' A label whose text is "resourceFile,key" is replaced by the resource string; once
            ' the text no longer contains a comma it is left untouched on later calls.
            If lbl_indicador.Text.Contains(",") Then lbl_indicador.Text = web.f_str_textoDesdeArchivoRecurso(lbl_indicador.Text.Split(",")(0), lbl_indicador.Text.Split(",")(1))
            If lbl_indicadorcodigo.Text.Contains(",") Then lbl_indicadorcodigo.Text = web.f_str_textoDesdeArchivoRecurso(lbl_indicadorcodigo.Text.Split(",")(0), lbl_indicadorcodigo.Text.Split(",")(1))
            If lbl_descripcion.Text.Contains(",") Then lbl_descripcion.Text = web.f_str_textoDesdeArchivoRecurso(lbl_descripcion.Text.Split(",")(0), lbl_descripcion.Text.Split(",")(1))
            If Lbl_titulo.Text.Contains(",") Then Lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso(Lbl_titulo.Text.Split(",")(0), Lbl_titulo.Text.Split(",")(1))
            If Lbl_cabecera.Text.Contains(",") Then Lbl_cabecera.Text = web.f_str_textoDesdeArchivoRecurso(Lbl_cabecera.Text.Split(",")(0), Lbl_cabecera.Text.Split(",")(1))

            ' Everything is made visible again and validation is restored, undoing any earlier
            ' delete-mode setup before the mode is applied.
            lbl_descripcion.Visible = True
            lbl_indicadorcodigo.Visible = True
            lbl_indicador.Visible = True
            Lbl_titulo.Visible = True
            Lbl_cabecera.Visible = True

            txt_indicador.Visible = True
            txt_indicadorcodigo.Visible = True
            txt_descripcion.Visible = True
            Txt_titulo.Visible = True
            Txt_cabecera.Visible = True

            bti_guardar.CausesValidation = True

            Me.lbl_mensaje.Text = ""
        End Sub
        Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click

            ' The mode is read from a_obj_pop's parameter rather than from ViewState.
            If a_obj_pop.a_str_parametro.Split("|")(0) = "n" Then
                s_guardar()
            Else
                s_eliminar()
            End If
        End Sub
        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            If Page.IsPostBack = True Then
                ' On a postback where ViewState holds no parameter (Nothing compares equal to ""
                ' in VB), the control is rebuilt from the popup's stored parameter.
                If a_str_parametro = "" Then s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End Sub
    End Class
End Namespace
