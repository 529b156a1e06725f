' Drives a popup editor for one data-source record of a report, using a pipe-separated parameter
' of mode, record id and report id, such as "n|0|7". s_establecerParametro stores the parameter in
' a_obj_pop and ViewState and resets the controls. It then either fills the name, code and
' duration boxes or switches to a delete confirmation. bti_guardar saves or deactivates according
' to the mode and raises OnAceptar only when the data call returns an empty message.
Option Explicit On

Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_rep_pop_origenDato
    Inherits Componente


#Region "Propiedades"
    ''' <summary>
    ''' Kept in ViewState so the mode and id survive postbacks; an empty value tells Page_Load to
    ''' apply the parameter again.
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
    ''' The reset precedes binding so that a change from delete to edit mode shows the fields again.
    ''' Id 0 marks a new record, and mode "n" selects the edit form.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        a_obj_pop.a_str_parametro = p_str
        s_inicializarControles()
        a_int_idRegistro = CInt(p_str.Split("|"c)(1))
        a_str_parametro = p_str
        If p_str.Split("|"c)(0) = "n" Then
            s_enlazarCampos(p_str)
        Else
            s_enlazarEliminar()
        End If
    End Sub
    ''' <summary>
    ''' Id 0 inserts a record with the licence and company, and other ids update the loaded one. The
    ''' report id comes from the third part of the parameter held by a_obj_pop.
    ''' </summary>
    Private Sub s_guardar()
        lbl_mensaje.Text = ""
        Dim l_origenDato As capadatos.samm_datos.rep_origenDato = Nothing
        If a_int_idRegistro = 0 Then
            l_origenDato = New capadatos.samm_datos.rep_origenDato(web.f_int_usuarioActual())
        Else
            l_origenDato = New capadatos.samm_datos.rep_origenDato(a_int_idRegistro, web.f_int_usuarioActual())
        End If

        With l_origenDato
            .a_str_origenDato = txt_origenDato.Text
            .a_str_origenDato_codigo = txt_origenCodigo.Text
            ' An empty duration stores 0, so "" gives 0 and "15" gives 15. IIf evaluates both
            ' branches before choosing one.
            .a_int_duracion = CType(IIf(txt_duracion.Text <> "", txt_duracion.Text, 0), Integer)

            .a_int_id_reporte = CInt(a_obj_pop.a_str_parametro.Split("|"c)(2))
            If a_int_idRegistro = 0 Then
                lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            Else
                lbl_mensaje.Text = .f_strActualizar(Nothing)
            End If

        End With
        ' An empty message counts as success; otherwise the message stays shown and the popup
        ' stays open.
        If lbl_mensaje.Text = "" Then MyBase.OnAceptar(Me, New CommandEventArgs("campoReporte", "aceptarConfirmar"))
    End Sub
    ''' <summary>
    ''' Deletion is a deactivation through a_bol_active and f_strActivar, followed by the "eliminar"
    ''' command on success.
    ''' </summary>
    Private Sub s_eliminar()
        lbl_mensaje.Text = ""
        Dim l_origenDato As New capadatos.samm_datos.rep_origenDato(a_int_idRegistro, web.f_int_usuarioActual())
        l_origenDato.a_bol_active = False
        lbl_mensaje.Text = l_origenDato.f_strActivar(Nothing)
        l_origenDato = Nothing
        If lbl_mensaje.Text = "" Then MyBase.OnAceptar(Me, New CommandEventArgs("campoReporte", "eliminar"))
    End Sub

    ''' <summary>
    ''' Turning off validation keeps validators on the hidden inputs from blocking the confirming
    ''' click.
    ''' </summary>
    Private Sub s_enlazarEliminar()
        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion")
        lbl_duracion.Visible = False
        lbl_origenCodigo.Visible = False
        lbl_origenDato.Visible = False
        txt_origenDato.Visible = False
        txt_origenCodigo.Visible = False
        txt_duracion.Visible = False

        CType(bti_guardar, ImageButton).CausesValidation = False
    End Sub
    Private Sub s_enlazarCampos(p_str As String)
        Dim l_int As Integer = CInt(p_str.Split("|"c)(1))
        ' The record is loaded with -1 passed in place of the current user, unlike the save and
        ' delete paths. The duration is shown as integer text, so a stored 0 appears as "0".
        Dim l_origenDato As New capadatos.samm_datos.rep_origenDato(l_int, -1)
        txt_origenDato.Text = l_origenDato.a_str_origenDato
        txt_origenCodigo.Text = l_origenDato.a_str_origenDato_codigo
        txt_duracion.Text = CStr(l_origenDato.a_int_duracion)
        l_origenDato = Nothing
    End Sub
    ''' <summary>
    ''' Label text holding a comma is treated as a "resource file,key" pair and replaced by the
    ''' looked-up text.
    ''' </summary>
    Private Sub s_inicializarControles()
        If lbl_origenDato.Text.Contains(",") Then
            lbl_origenDato.Text = web.f_str_textoDesdeArchivoRecurso(lbl_origenDato.Text.Split(","c)(0), lbl_origenDato.Text.Split(","c)(1))
        End If
        If lbl_origenCodigo.Text.Contains(",") Then
            lbl_origenCodigo.Text = web.f_str_textoDesdeArchivoRecurso(lbl_origenCodigo.Text.Split(","c)(0), lbl_origenCodigo.Text.Split(","c)(1))
        End If
        If lbl_duracion.Text.Contains(",") Then
            lbl_duracion.Text = web.f_str_textoDesdeArchivoRecurso(lbl_duracion.Text.Split(","c)(0), lbl_duracion.Text.Split(","c)(1))
        End If
        lbl_duracion.Visible = True
        lbl_origenCodigo.Visible = True
        lbl_origenDato.Visible = True
        txt_origenDato.Visible = True
        txt_origenCodigo.Visible = True
        txt_duracion.Visible = True
        CType(bti_guardar, ImageButton).CausesValidation = True
        lbl_mensaje.Text = ""
    End Sub

    ''' <summary>
    ''' The mode is read from the parameter held by a_obj_pop, not from the ViewState copy.
    ''' </summary>
    Protected Sub bti_guardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        If a_obj_pop.a_str_parametro.Split("|"c)(0) = "n" Then
            s_guardar()
        Else
            s_eliminar()
        End If
    End Sub

    ''' <summary>
    ''' On a postback with no stored parameter, the one in a_obj_pop is applied again to restore the
    ''' mode and the controls.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack Then
            If a_str_parametro = "" Then
                s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub
#End Region
End Class
End Namespace
