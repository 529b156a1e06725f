' Gives a user whose role is 1 a page for working with SQL against the configured connection, with
' drpTipoComando choosing one of four modes. The modes fill a grid from the query text, execute
' the text as a non-query, load a stored module's definition into the text box, or upload a .sql
' file and run its GO-separated batches. Every mode looks up its connection string by the name
' that conexion().f_str_cadenaConexion returns, and reports results or errors through lblMensaje.
Imports System.Configuration
Imports System.Web.UI
Imports capadatos.samm_datos

Namespace samm_web
Partial Class forms_general_query
    Inherits FormularioASPX

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ' Script includes are registered in Init and only on the first request.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Grilla", "../../js/interfaz/grilla.js?" & samm_logica.Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Shorcut", "../../js/interfaz/shortcut.js?" & samm_logica.Aplicacion.f_str_version)
        End If
        popup = popup1
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' CDbl converts the role string, so a non-numeric role raises an exception here; the
        ' button is shown only when the role equals exactly 1.
        btnAceptar.Visible = CDbl(web.f_str_rolActual()) = 1
    End Sub

    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clearing the label first means each click shows only its own result; a selected value
        ' matching none of the cases runs nothing and leaves the label empty.
        lblMensaje.Text = ""

        Select Case drpTipoComando.SelectedValue
            Case samm_datos.f_TipoCommand.sp
                s_SP()

            Case samm_datos.f_TipoCommand.Txt
                s_comando()

            Case samm_datos.f_TipoCommand.cuerpoSP
                s_cuerpoSP()

            Case samm_datos.f_TipoCommand.Archivo
                s_archivo()
        End Select
    End Sub

    Sub s_cuerpoSP()
        Dim conn As String = ConfigurationManager.ConnectionStrings(New conexion().f_str_cadenaConexion()).ConnectionString
        ' The name is passed as a parameter rather than concatenated, and OBJECT_NAME ignores the
        ' schema, so same-named objects in different schemas all match.
        Dim strSQL As String = "select sm.definition FROM sys.sql_modules AS sm JOIN sys.objects AS o ON sm.object_id = o.object_id where OBJECT_NAME(sm.object_id)=@nombre ORDER BY o.type;"
        Dim p_dtt As New DataTable

        Try
            Dim sqlAd As New SqlClient.SqlDataAdapter(strSQL, conn)
            sqlAd.SelectCommand.Parameters.AddWithValue("@nombre", txtComando.Text)
            sqlAd.Fill(p_dtt)

            ' Only exactly one match replaces the text box contents; zero or several matches leave
            ' it untouched and show the message instead.
            If p_dtt.Rows.Count = 1 Then
                lblMensaje.Text = "OK"
                txtComando.Text = p_dtt.Rows(0).Item(0)
            Else
                lblMensaje.Text = "No existe una única coincidencia"
            End If

        Catch ex As Exception
            lblMensaje.Text = "Error: " & ex.Message
        End Try

    End Sub

    Sub s_archivo()
        ' Every upload is written to the same fixed temp path, so each run overwrites the previous
        ' file; an empty message from f_str_subirArchivo is taken as success.
        Dim str_path As String = Server.MapPath("~/archivos/temp/qry.sql")
        lblMensaje.Text = web.f_str_subirArchivo(str_path, ful_archivo.PostedFile(), "sql")
        If lblMensaje.Text = "" Then
            lblMensaje.Text = f_str_ejecutarArchivoSQL(str_path, ConfigurationManager.ConnectionStrings(New conexion().f_str_cadenaConexion()).ConnectionString)
        End If
    End Sub

    Public Shared Function f_str_ejecutarArchivoSQL(ByVal str_path As String, ByVal p_str_cadena As String) As String
        Dim str_mensaje As String = ""

        ' Encoding.Default reads the file in the system's default code page, so files saved in
        ' another encoding can come through with changed non-ASCII characters.
        Dim reader As New System.IO.StreamReader(str_path, System.Text.Encoding.Default)
        Dim vstrConsulta As String = ""
        vstrConsulta = vstrConsulta & reader.ReadToEnd
        reader.Close()


        ' Batches split only on a GO line between CRLF pairs, in any casing, so "A" CRLF "GO" CRLF
        ' "B" gives "A" and "B"; a GO on the first or last line, or one followed by spaces, is not
        ' split, and RemoveEmptyEntries drops empty pieces.
        Dim sqlCadenaGo() As String = {vbCrLf & "go" & vbCrLf, vbCrLf & "GO" & vbCrLf, vbCrLf & "Go" & vbCrLf, vbCrLf & "gO" & vbCrLf}
        Dim arryCadena() As String = vstrConsulta.Split(sqlCadenaGo, StringSplitOptions.RemoveEmptyEntries)

        For Each strComando As String In arryCadena
            ' comprobar si hay un use db_samm_web o algo asi; retirarlo.
            If strComando.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase) >= 0 AndAlso strComando.IndexOf("SAMM_Web", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                ' A "[" before the first SAMM_Web means the name is bracketed, so one extra
                ' character is removed for the "]". For "use [SAMM_Web]" the removal starts at 0
                ' and takes 5 + 8 + 1 − 0 = 14 characters, exactly the statement. The removed span
                ' always runs from the first "use " to the last SAMM_Web in the batch.
                If strComando.IndexOf("[", 0, strComando.IndexOf("SAMM_Web", StringComparison.CurrentCultureIgnoreCase)) >= 0 Then
                    strComando = strComando.Remove(strComando.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase), strComando.LastIndexOf("SAMM_Web", StringComparison.CurrentCultureIgnoreCase) + "SAMM_Web".Length + 1 - strComando.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase))
                Else
                    strComando = strComando.Remove(strComando.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase), strComando.LastIndexOf("SAMM_Web", StringComparison.CurrentCultureIgnoreCase) + "SAMM_Web".Length - strComando.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase))
                End If
            End If
            ' A batch can be empty once the use statement is removed, and such a batch is skipped.
            If strComando <> "" Then
                Dim dbFactory As Data.Common.DbProviderFactory = Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
                Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = New Microsoft.Practices.EnterpriseLibrary.Data.GenericDatabase(p_str_cadena, dbFactory)
                ' Crear comando
                Try
                    Dim myComando As SqlClient.SqlCommand
                    myComando = db.CreateConnection.CreateCommand
                    myComando.CommandText = strComando
                    myComando.CommandType = CommandType.Text
                    'Ejecutar
                    db.ExecuteNonQuery(myComando)
                Catch ex As Exception
                    ' A failing batch does not stop the loop; messages are appended with no
                    ' separator and the remaining batches still run.
                    str_mensaje = str_mensaje & ex.Message
                End Try
            End If
        Next
        If str_mensaje <> "" Then
            ' The file path is prefixed only when at least one batch failed, so success still
            ' returns an empty string.
            str_mensaje = vbCrLf & str_path & " " & vbCrLf & str_mensaje
        End If
        Return str_mensaje
    End Function

    Sub s_comando()
        Dim conexionBD As New SqlClient.SqlConnection
        conexionBD.ConnectionString = ConfigurationManager.ConnectionStrings(New conexion().f_str_cadenaConexion()).ConnectionString
        Dim strSQL As String = txtComando.Text

        Dim mycomando As New SqlClient.SqlCommand(strSQL, conexionBD)

        conexionBD.Open()
        ' Shows the affected-row count, which is -1 for statements that affect no rows, such as
        ' DDL; there is no Try here, so errors propagate to the page.
        lblMensaje.Text = mycomando.ExecuteNonQuery
        conexionBD.Close()
    End Sub

    Sub s_SP()

        Dim conn As String = ConfigurationManager.ConnectionStrings(New conexion().f_str_cadenaConexion()).ConnectionString
        Dim strSQL As String = txtComando.Text
        Dim p_dtt As New DataTable
        Dim p_dte_inicio As Date = Now
        Dim p_dte_fin As Date = Now

        Try
            ' The timing covers adapter creation and Fill but not grid binding; CLng rounds it to
            ' whole milliseconds, so 1.5 seconds shows as "Tiempo: 1500ms".
            Dim sqlAd As New SqlClient.SqlDataAdapter(strSQL, conn)
            sqlAd.Fill(p_dtt)
            p_dte_fin = Now

            With GridView1
                .DataSource = p_dtt
                .DataBind()
            End With
            lblMensaje.Text = String.Format("Total datos en la tabla: {0}. Tiempo: {1}ms", p_dtt.Rows.Count, CLng((p_dte_fin - p_dte_inicio).TotalMilliseconds))
        Catch ex As Exception
            lblMensaje.Text = "Error: " & ex.Message
        End Try
    End Sub

End Class
End Namespace
