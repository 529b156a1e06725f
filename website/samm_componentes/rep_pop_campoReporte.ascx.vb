' A pop-up user control that edits, creates or deactivates one report field, driven by a
' pipe-separated parameter whose first token picks the operation and whose second token is the
' record id. s_establecerParametro stores that parameter in ViewState and in a_obj_pop, then
' either fills the inputs from the record or hides them to show a delete confirmation. It then
' resolves label texts from resource files. On postback, Page_Load rebuilds this state from
' a_obj_pop if ViewState has lost it. The save button reads the operation token again, and after a
' save or deactivation that returns no message it notifies the host through OnAceptar.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_rep_pop_campoReporte
    Inherits Componente

    ''' <summary>
    ''' Obtine o establece el parámetro que se envía a la vista desde la que se llamó este componente.
    ''' Es un string con multiples valores separados por el caracter "|". Donde el primer valor siempre corresponde al identificador de la operación
    ''' </summary>
    Public Property a_str_parametro() As String
        Get
            ' Returns Nothing until s_establecerParametro has run; Page_Load treats that empty
            ' value as the cue to rebuild the state.
            Return ViewState("a_str_parametro")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property

    ''' <summary>
    ''' Establece el parámetro y el identificador del registro a cargar. Si es el caso, carga la información del registro.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        a_obj_pop.a_str_parametro = p_str
        ' For a parameter such as "n|15|3", the operation is "n", the record is 15 and the report
        ' is 3 (token 2, read in s_guardar); a string with fewer than two tokens throws here.
        a_int_idRegistro = p_str.Split("|")(1)
        a_str_parametro = p_str

        ' Only "n" loads the record for editing; any other operation token switches the control
        ' into delete-confirmation mode.
        If p_str.Split("|")(0) = "n" Then
            s_enlazarCampos(p_str)
        Else
            Me.s_enlazarEliminar()
        End If
        ' Runs in both modes so the labels and radio items are translated whether they are shown
        ' or hidden.
        s_inicializarControles()
    End Sub

    Private Sub s_enlazarEliminar()
        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion")
        lbl_campoReporte.Visible = False
        lbl_esParamero.Visible = False
        lbl_esSerie.Visible = False
        lbl_tabla.Visible = False
        lbl_tipoCampo.Visible = False
        txt_campoReporte.Visible = False
        txt_parametro.Visible = False
        txt_tabla.Visible = False
        bus_tipoCampo.Visible = False

        ' The inputs are hidden in this mode, so validation is turned off to keep it from blocking
        ' the confirmation click.
        bti_guardar.causesValidation = False
        rbl_esParamtero.Visible = False
        rbl_esSerie.Visible = False
        lbl_parametro.Visible = False
        lbl_campoReporteCodigo.Visible = False
        txt_carpoReporteCodigo.Visible = False

    End Sub

    ''' <summary>
    ''' Enlaza los controles del componente web. Coloca los valores respectivos a cada campo de la base de datos.
    ''' </summary>
    Private Sub s_enlazarCampos(p_str As String)
        Dim v_rep_campoReporte As samm_datos.rep_campoReporte
        v_rep_campoReporte = New samm_datos.rep_campoReporte(p_str.Split("|")(1), web.f_int_usuarioActual())

        txt_campoReporte.Text = v_rep_campoReporte.a_str_campoReporte
        txt_tabla.Text = v_rep_campoReporte.a_str_tabla
        txt_parametro.Text = v_rep_campoReporte.a_str_valorDefecto
        ' The radio lists use "1" and "0" as values; s_guardar maps them back to booleans by
        ' comparing with 1.
        rbl_esParamtero.SelectedValue = IIf(v_rep_campoReporte.a_bol_esParametro, 1, 0)
        rbl_esSerie.SelectedValue = IIf(v_rep_campoReporte.a_bol_esSerie, 1, 0)
        txt_carpoReporteCodigo.Text = v_rep_campoReporte.a_str_campoReporte_codigo

        bus_tipoCampo.ValorSeleccionado = v_rep_campoReporte.a_int_id_tipoCampoReporte

        v_rep_campoReporte = Nothing
    End Sub

    ''' <summary>
    ''' Carga todas las listas y establece el comportamiento de los controles.
    ''' </summary>
    Private Sub s_inicializarControles()

        ' A label whose text has the form "A,B" is replaced by key B from resource file A; after
        ' replacement the comma check keeps it from being looked up again.
        If lbl_campoReporte.Text.Contains(",") Then lbl_campoReporte.Text = web.f_str_textoDesdeArchivoRecurso(CStr(lbl_campoReporte.Text.Split(",")(0)), CStr(lbl_campoReporte.Text.Split(",")(1)))
        If lbl_esParamero.Text.Contains(",") Then lbl_esParamero.Text = web.f_str_textoDesdeArchivoRecurso(CStr(lbl_esParamero.Text.Split(",")(0)), CStr(lbl_esParamero.Text.Split(",")(1)))
        If lbl_esSerie.Text.Contains(",") Then lbl_esSerie.Text = web.f_str_textoDesdeArchivoRecurso(CStr(lbl_esSerie.Text.Split(",")(0)), CStr(lbl_esSerie.Text.Split(",")(1)))
        If lbl_tabla.Text.Contains(",") Then lbl_tabla.Text = web.f_str_textoDesdeArchivoRecurso(CStr(lbl_tabla.Text.Split(",")(0)), CStr(lbl_tabla.Text.Split(",")(1)))
        If lbl_tipoCampo.Text.Contains(",") Then lbl_tipoCampo.Text = web.f_str_textoDesdeArchivoRecurso(CStr(lbl_tipoCampo.Text.Split(",")(0)), CStr(lbl_tipoCampo.Text.Split(",")(1)))
        If lbl_parametro.Text.Contains(",") Then lbl_parametro.Text = web.f_str_textoDesdeArchivoRecurso(CStr(lbl_parametro.Text.Split(",")(0)), CStr(lbl_parametro.Text.Split(",")(1)))
        If lbl_campoReporteCodigo.Text.Contains(",") Then lbl_campoReporteCodigo.Text = web.f_str_textoDesdeArchivoRecurso(CStr(lbl_campoReporteCodigo.Text.Split(",")(0)), CStr(lbl_campoReporteCodigo.Text.Split(",")(1)))


        With rbl_esParamtero
            ' Only item 0 is checked, and item 1 is translated with it, so both items must carry
            ' "file,key" text together.
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(CStr(.Items(0).Text.Split(",")(0)), CStr(.Items(0).Text.Split(",")(1)))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(CStr(.Items(1).Text.Split(",")(0)), CStr(.Items(1).Text.Split(",")(1)))
            End If
        End With

        With rbl_esSerie
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(CStr(.Items(0).Text.Split(",")(0)), CStr(.Items(0).Text.Split(",")(1)))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(CStr(.Items(1).Text.Split(",")(0)), CStr(.Items(1).Text.Split(",")(1)))
            End If
        End With

        bus_tipoCampo.s_enlazar()

    End Sub


    ''' <summary>
    ''' asigna las variables que dependen de la página 
    ''' puede invocar a otros métodos que disparan otros eventos.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack Then
            ' Re-runs the full setup from the pop's stored parameter so the mode and record id are
            ' available before the click handler reads them.
            If a_str_parametro = "" Then Me.s_establecerParametro(a_obj_pop.a_str_parametro)
        End If
    End Sub

    ''' <summary>
    ''' Guarda o actualiza un campo de reporte.
    ''' </summary>
    Private Sub s_guardar()
        lbl_mensaje.Text = ""
        Dim v_rep_campoReporte As samm_datos.rep_campoReporte
        ' A nonzero id loads the existing record so that it is updated; zero builds an empty
        ' record that is inserted at the end of the method.
        If Me.a_int_idRegistro <> 0 Then
            v_rep_campoReporte = New samm_datos.rep_campoReporte(Me.a_int_idRegistro, web.f_int_usuarioActual())
        Else
            v_rep_campoReporte = New samm_datos.rep_campoReporte(web.f_int_usuarioActual())
        End If

        With v_rep_campoReporte
            .a_bol_esParametro = IIf(rbl_esParamtero.SelectedValue = 1, True, False)
            .a_bol_esSerie = IIf(rbl_esSerie.SelectedValue = 1, True, False)
            .a_str_valorDefecto = txt_parametro.Text
            .a_str_tabla = txt_tabla.Text
            .a_int_id_tipoCampoReporte = bus_tipoCampo.ValorSeleccionado
            .a_str_campoReporte = txt_campoReporte.Text
            ' The report id always comes from the third token, so even an insert needs it, e.g.
            ' "n|0|3" adds a field to report 3.
            .a_int_id_reporte = a_obj_pop.a_str_parametro.Split("|")(2)
            .a_str_campoReporte_codigo = txt_carpoReporteCodigo.Text
            'guardar
            If Me.a_int_idRegistro <> 0 Then
                lbl_mensaje.Text = .f_strActualizar(Nothing)
            Else
                ' Inserts need the license and current company, while updates pass only Nothing.
                lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            End If
        End With
        v_rep_campoReporte = Nothing
        ' An empty message means success; any returned text stays in lbl_mensaje as the error, and
        ' the host is not notified.
        If lbl_mensaje.Text = "" Then MyBase.OnAceptar(Page, New CommandEventArgs("campoReporte", "aceptarConfirmar"))
    End Sub


    ''' <summary>
    ''' Desactiva un campo de reporte.
    ''' </summary>
    Private Sub s_eliminar()
        lbl_mensaje.Text = ""
        Dim v_rep_campoReporte As samm_datos.rep_campoReporte

        v_rep_campoReporte = New samm_datos.rep_campoReporte(Me.a_int_idRegistro, web.f_int_usuarioActual())
        ' Deactivation is a soft delete: the record is loaded, marked inactive and saved through
        ' f_strActivar rather than removed.
        v_rep_campoReporte.a_bol_active = False
        lbl_mensaje.Text = v_rep_campoReporte.f_strActivar(Nothing)
        v_rep_campoReporte = Nothing
        ' Unlike s_guardar, which passes Page as the sender, this passes the control itself, and
        ' the command argument is "eliminar".
        If lbl_mensaje.Text = "" Then MyBase.OnAceptar(Me, New CommandEventArgs("campoReporte", "eliminar"))
    End Sub

    ''' <summary>
    ''' Guarda o elimina el campo de reporte según la operación indicada en el parámetro.
    ''' </summary>
    Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        ' Uses the ViewState copy of the parameter, so it depends on Page_Load having restored it
        ' when ViewState was empty.
        If a_str_parametro.Split("|")(0) = "n" Then
            Me.s_guardar()
        Else
            Me.s_eliminar()
        End If

    End Sub

End Class
End Namespace
