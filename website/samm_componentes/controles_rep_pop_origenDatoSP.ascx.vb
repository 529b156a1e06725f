' Lets a user view and edit the stored procedure behind a report data source in a popup control.
' The data-source id arrives through s_establecerParametro and is kept both on the popup object
' and in ViewState. s_enlazarCampos looks up the source's name, reads the procedure's definition
' from sys.sql_modules and shows it with its CREATE header turned into ALTER. On save,
' f_bln_valido checks the edited text's header against that name before the text is run, and a run
' that returns no message raises the accept event.
Imports System.Data.SqlClient
Imports capadatos.samm_datos
Imports System.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Namespace samm_componentes
    Partial Class controles_rep_pop_origenDatoSP
        Inherits Componente
        ''' <summary>
        ''' Kept in ViewState so it survives postbacks; Page_Load treats an empty or unset value as
        ''' "not yet initialised".
        ''' </summary>
        Public Property a_str_parametro() As String
            Get
                Return ViewState("a_str_parametro")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_parametro") = value
            End Set
        End Property
        ''' <summary>
        ''' The popup parameter must be set first because s_inicializarControles reads it. Storing
        ''' it in ViewState last stops Page_Load from rebinding on later postbacks, which would
        ''' overwrite the user's edits in txt_origenDato before s_guardar reads them.
        ''' </summary>
        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            a_obj_pop.a_str_parametro = p_str
            s_inicializarControles()
            a_int_idRegistro = p_str
            a_str_parametro = p_str
        End Sub
        Private Function f_cuerpoSP(ByVal p_str_SP As String) As String
            Dim cadenaConexion As String = ConfigurationManager.ConnectionStrings(New conexion().f_str_cadenaConexion()).ConnectionString
            Dim sql As String = "select sm.definition FROM sys.sql_modules AS sm JOIN sys.objects AS o ON sm.object_id = o.object_id where OBJECT_NAME(sm.object_id)=@nombreSP ORDER BY o.type;"
            Dim dt As New DataTable
            ' The "noSP" text is the default result, and f_bln_valido compares against it. Zero
            ' rows, several rows and an exception all return this text, so all of them take the
            ' "no procedure yet" path there.
            Dim cuerpoSP As String = f_str_textoDesdeArchivoRecurso("res_mensajes", "noSP")
            Try
                Dim da As New SqlDataAdapter(sql, cadenaConexion)
                ' A Nothing name is sent as an empty string, which matches no object.
                da.SelectCommand.Parameters.AddWithValue("@nombreSP", If(p_str_SP, ""))
                da.Fill(dt)
                ' OBJECT_NAME ignores schema, so same-named procedures in different schemas give
                ' several rows, and the body is not used.
                If (dt.Rows.Count = 1) Then
                    lbl_mensaje.text = f_str_textoDesdeArchivoRecurso("res_mensajes", "SPCorrecto")
                    cuerpoSP = dt.Rows(0).Item(0)
                ElseIf (dt.Rows.Count = 0) Then
                    lbl_mensaje.text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noSP")
                Else
                    lbl_mensaje.text = f_str_textoDesdeArchivoRecurso("res_mensajes", "variosSP")
                End If
            Catch ex As Exception
                lbl_mensaje.text = "Error: " + ex.Message
            End Try
            ' The stored definition starts with CREATE, so it is shown as ALTER and can be run
            ' again to replace the procedure.
            s_reemplazar(cuerpoSP)
            Return cuerpoSP
        End Function
        Private Sub s_guardar()
            lbl_mensaje.text = ""
            If txt_origenDato.Text <> "" Then
                If f_bln_valido(a_obj_pop.a_str_parametro, txt_origenDato.Text) Then
                    ' An empty returned string is treated as success; any other text is shown as
                    ' the error.
                    lbl_mensaje.text = Idae.f_str_ejecutarComandoSQL(txt_origenDato.Text)
                    If lbl_mensaje.text = "" Then
                        MyBase.OnAceptar(Me, New CommandEventArgs("campoReporte", "aceptarConfirmar"))
                    End If
                Else
                    lbl_mensaje.text = f_str_textoDesdeArchivoRecurso("res_mensajes", "SP_invalido")
                End If
            End If
        End Sub
        ''' <summary>
        ''' Only these four spellings are replaced; other casings such as "Create Procedure" are
        ''' left unchanged.
        ''' </summary>
        Private Sub s_reemplazar(ByRef p_str_procedimiento As String)
            p_str_procedimiento = p_str_procedimiento.Replace("CREATE PROCEDURE", "ALTER PROCEDURE")
            p_str_procedimiento = p_str_procedimiento.Replace("create procedure", "ALTER PROCEDURE")
            p_str_procedimiento = p_str_procedimiento.Replace("create PROCEDURE", "ALTER PROCEDURE")
            p_str_procedimiento = p_str_procedimiento.Replace("CREATE procedure", "ALTER PROCEDURE")

        End Sub
        ''' <summary>
        ''' p_str_procedimiento is ByVal, so the CREATE-to-ALTER rewrite here only affects the
        ''' check; the caller still runs the original text.
        ''' </summary>
        Private Function f_bln_valido(ByVal p_str As String, ByVal p_str_procedimiento As String) As Boolean
            Dim origenDAto As New capadatos.samm_datos.rep_origenDato(CInt(p_str), -1)
            Dim nombreOrigen As String = origenDAto.a_str_origenDato
            Dim cuerpoSP As String = f_cuerpoSP(nombreOrigen)
            'Solo se ejecuta un texto que empieza con el encabezado del procedimiento de este origen: lo que sigue es su cuerpo, que SQL Server guarda sin ejecutarlo.
            p_str_procedimiento = p_str_procedimiento.TrimStart()
            If cuerpoSP = f_str_textoDesdeArchivoRecurso("res_mensajes", "noSP") Then
                ' When no procedure exists yet, any text containing "update", "delete" or "drop"
                ' in any case is rejected outright.
                If Not p_str_procedimiento.ToLower().Contains("update") And Not p_str_procedimiento.ToLower().Contains("delete") And Not p_str_procedimiento.ToLower().ToLower().Contains("drop") Then
                    s_reemplazar(p_str_procedimiento) 'el texto crea el procedimiento: su encabezado CREATE se revisa abajo como ALTER
                Else
                    Return False
                End If
            End If
            ' The comparisons are ordinal and case-sensitive. Unbracketed names must be followed
            ' by a space or newline, and bracketed names by their closing bracket. For source
            ' "rep_ventas", "ALTER PROCEDURE dbo.rep_ventas" followed by a line feed passes, while
            ' "ALTER PROCEDURE dbo.rep_ventas2 ..." and "ALTER PROCEDURE [rep_ventas2]" fail.
            If p_str_procedimiento.StartsWith("ALTER PROCEDURE [dbo].[" + nombreOrigen + "]", StringComparison.Ordinal) _
                OrElse p_str_procedimiento.StartsWith("ALTER PROCEDURE dbo.[" + nombreOrigen + "]", StringComparison.Ordinal) _
                OrElse p_str_procedimiento.StartsWith("ALTER PROCEDURE [dbo]." + nombreOrigen + " ", StringComparison.Ordinal) _
                OrElse p_str_procedimiento.StartsWith("ALTER PROCEDURE dbo." + nombreOrigen + " ", StringComparison.Ordinal) _
                OrElse p_str_procedimiento.StartsWith("ALTER PROCEDURE dbo." + nombreOrigen + vbCrLf, StringComparison.Ordinal) _
                OrElse p_str_procedimiento.StartsWith("ALTER PROCEDURE dbo." + nombreOrigen + vbLf, StringComparison.Ordinal) _
                OrElse p_str_procedimiento.StartsWith("ALTER PROCEDURE [" + nombreOrigen + "]", StringComparison.Ordinal) _
                OrElse p_str_procedimiento.StartsWith("ALTER PROCEDURE " + nombreOrigen + " ", StringComparison.Ordinal) _
                OrElse p_str_procedimiento.StartsWith("ALTER PROCEDURE " + nombreOrigen + vbCrLf, StringComparison.Ordinal) _
                OrElse p_str_procedimiento.StartsWith("ALTER PROCEDURE " + nombreOrigen + vbLf, StringComparison.Ordinal) Then
                Return True
            End If
            Return False
        End Function
        Private Sub s_enlazarCampos(ByVal p_str As String)
            ' Throws if p_str is not numeric.
            Dim origenDAto As New rep_origenDato(CInt(p_str), -1)
            lbl_origenDato.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "rep_origendato_origendato") + ": " + origenDAto.a_str_origenDato
            txt_origenDato.Text = f_cuerpoSP(origenDAto.a_str_origenDato)
            origenDAto = Nothing
        End Sub
        Private Sub s_inicializarControles()
            s_enlazarCampos(a_obj_pop.a_str_parametro)
            bti_guardar.CausesValidation = True
            lbl_mensaje.text = ""
        End Sub
        Protected Sub bti_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_guardar.Click
            s_guardar()
        End Sub
        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' On a postback with nothing in ViewState, the control rebinds from the popup object's
            ' parameter.
            If Page.IsPostBack Then
                If a_str_parametro = "" Then
                    s_establecerParametro(a_obj_pop.a_str_parametro)
                End If
            End If
        End Sub
    End Class
End Namespace
