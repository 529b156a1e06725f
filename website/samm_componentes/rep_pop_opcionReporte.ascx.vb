' Drives a popup editor for one report option record, switching between an edit form and a delete
' confirmation according to a pipe-separated parameter such as "n|12|7" (mode, record id, report
' id). s_establecerParametro stores the parameter in a_obj_pop and in ViewState, resets the
' controls, and then either loads the record into the inputs or hides them behind a confirmation
' message. The single bti_guardar button then saves or deactivates according to the same mode.
' OnAceptar is raised only when the data call returns an empty message. Page_Load rebuilds this
' state on a postback when ViewState holds no parameter.
Option Explicit On

Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_rep_pop_opcionReporte
    Inherits Componente
#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so the mode and id survive postbacks; an empty or missing value means
    ''' s_establecerParametro has not yet run for this view state.
    ''' </summary>
    Public Property a_str_parametro() As String
        Get
            Return CType(Me.ViewState("a_str_parametro"), String)
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_parametro") = value
        End Set
    End Property

#End Region
#Region "Metodos"

    ''' <summary>
    ''' The reset comes before binding so that switching from delete mode back to edit shows the
    ''' hidden fields again. Part 1 becomes a_int_idRegistro, where 0 means a new record; a
    ''' parameter without a numeric second part makes the split or CInt throw. Mode "n" binds the
    ''' fields, and any other mode shows the delete confirmation.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        a_obj_pop.a_str_parametro = p_str
        s_inicializarControles()
        a_int_idRegistro = CInt(p_str.Split("|"c)(1))
        a_str_parametro = p_str

        If p_str.Split("|"c)(0) = "n" Then
            s_enlazarCampos(p_str)
            Return
        End If

        s_enlazarEliminar()
    End Sub
    ''' <summary>
    ''' Hides every input and turns off validation on bti_guardar, so validators on the hidden
    ''' fields cannot block the confirming click.
    ''' </summary>
    Private Sub s_enlazarEliminar()
        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion")
        lbl_opcionReporte.Visible = False
        lbl_opcionCodigo.Visible = False
        lbl_defecto.Visible = False
        rbl_defecto.Visible = False
        txt_opcionReporte.Visible = False
        txt_opcionCodigo.Visible = False
        CType(bti_guardar, ImageButton).CausesValidation = False
    End Sub
    ''' <summary>
    ''' The radio list gets "1" for a default option and "0" otherwise, which matches the test in
    ''' s_guardar.
    ''' </summary>
    Private Sub s_enlazarCampos(p_str As String)

        Dim l_int_id As Integer = CInt(p_str.Split("|"c)(1))
        Dim l_objOpcion As New capadatos.samm_datos.rep_opcionReporte(l_int_id, web.f_int_usuarioActual())
        txt_opcionReporte.Text = l_objOpcion.a_str_opcionReporte
        txt_opcionCodigo.Text = l_objOpcion.a_str_opcionReporte_codigo
        rbl_defecto.SelectedValue = CType(IIf(l_objOpcion.a_bol_defecto, 1, 0), String)
        l_objOpcion = Nothing

    End Sub
    ''' <summary>
    ''' Label text that still holds a comma is read as a "resource file,key" pair and replaced by
    ''' the looked-up text. A resolved text without a comma is left alone on later calls.
    ''' </summary>
    Private Sub s_inicializarControles()
        If lbl_opcionReporte.Text.Contains(",") Then
            lbl_opcionReporte.Text = web.f_str_textoDesdeArchivoRecurso(lbl_opcionReporte.Text.Split(","c)(0), lbl_opcionReporte.Text.Split(","c)(1))
        End If
        If lbl_opcionCodigo.Text.Contains(",") Then
            lbl_opcionCodigo.Text = web.f_str_textoDesdeArchivoRecurso(lbl_opcionCodigo.Text.Split(","c)(0), lbl_opcionCodigo.Text.Split(","c)(1))
        End If

        If lbl_defecto.Text.Contains(",") Then
            lbl_defecto.Text = web.f_str_textoDesdeArchivoRecurso(lbl_defecto.Text.Split(","c)(0), lbl_defecto.Text.Split(","c)(1))
        End If
        lbl_mensaje.Text = ""
        With rbl_defecto
            ' Only the first item is tested but both are resolved, so the list needs at least two
            ' items written in the same form.
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(","c)(0), .Items(0).Text.Split(","c)(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(","c)(0), .Items(1).Text.Split(","c)(1))
            End If
        End With

        lbl_opcionReporte.Visible = True
        lbl_opcionCodigo.Visible = True
        lbl_defecto.Visible = True
        rbl_defecto.Visible = True
        txt_opcionReporte.Visible = True
        txt_opcionCodigo.Visible = True
        CType(bti_guardar, ImageButton).CausesValidation = True

    End Sub

    ''' <summary>
    ''' On a postback with no stored parameter, the one held by a_obj_pop is applied again; first
    ''' requests are not handled here.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack Then

            If a_str_parametro = "" Then
                s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Id 0 inserts a new record with the licence and company, and any other id updates the loaded
    ''' one. For example, "n|0|7" inserts an option for report 7. An empty returned message counts
    ''' as success.
    ''' </summary>
    Private Sub s_guardar()
        lbl_mensaje.Text = ""
        Dim l_objOpcion As capadatos.samm_datos.rep_opcionReporte = Nothing
        If a_int_idRegistro = 0 Then
            l_objOpcion = New capadatos.samm_datos.rep_opcionReporte(web.f_int_usuarioActual())
        Else
            l_objOpcion = New capadatos.samm_datos.rep_opcionReporte(a_int_idRegistro, web.f_int_usuarioActual())
        End If

        With l_objOpcion
            ' SelectedValue "1" gives True, and any other value gives False.
            .a_bol_defecto = CType(IIf(rbl_defecto.SelectedValue = 1, True, False), Boolean)
            .a_str_opcionReporte = txt_opcionReporte.Text
            .a_str_opcionReporte_codigo = txt_opcionCodigo.Text
            .a_int_id_reporte = CInt(a_obj_pop.a_str_parametro.Split("|"c)(2))
            If a_int_idRegistro = 0 Then
                lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            Else
                lbl_mensaje.Text = .f_strActualizar(Nothing)
            End If

        End With

        ' A non-empty message stays visible in lbl_mensaje and the popup is not accepted.
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New CommandEventArgs("campoReporte", "aceptarConfirmar"))
        End If
    End Sub

    ''' <summary>
    ''' Deletion is a deactivation: a_bol_active is cleared and saved through f_strActivar, and the
    ''' "eliminar" command is raised only on success.
    ''' </summary>
    Private Sub s_eliminar()
        lbl_mensaje.Text = ""
        Dim l_objOpcion As New capadatos.samm_datos.rep_opcionReporte(a_int_idRegistro, web.f_int_usuarioActual())
        l_objOpcion.a_bol_active = False
        lbl_mensaje.Text = l_objOpcion.f_strActivar(Nothing)
        l_objOpcion = Nothing

        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New CommandEventArgs("campoReporte", "eliminar"))
        End If
    End Sub

    ''' <summary>
    ''' The mode is read from the ViewState copy of the parameter.
    ''' </summary>
    Protected Sub bti_guardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        If a_str_parametro.Split("|"c)(0) = "n" Then
            s_guardar()
        Else
            s_eliminar()
        End If

    End Sub


#End Region
End Class
End Namespace
